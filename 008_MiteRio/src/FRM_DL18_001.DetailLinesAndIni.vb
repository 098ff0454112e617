Option Explicit On

Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 明細：売上データ1件分を印刷
    ''' </summary>
    ''' <param name="PI_dr"></param>
    ''' <returns></returns>
    Private Function Print_MeisaiUriNormal(ByRef PI_dr As DataRow) As Integer
        Const THIS_METHOD_NAME As String = "Print_MeisaiUriNormal"
        Dim strErrMsg As String = ""
        ' -255 is the failure value. Only the last step of the Try sets it to 0, so an exception
        ' anywhere in the row makes the caller see a negative result.
        Dim iRtn As Integer = -255

        Try
            ' Every cell of this record goes onto the same row, m_SeiqNow.cy. Unlike
            ' Print_MeisaiTokskTop, this method neither checks for a full page nor calls
            ' MeisaiCountUp, so the row position and page break are not handled here.
            Dim iRow As Integer = m_SeiqNow.cy

            With Me.XlsxReport1
                ' The date is printed only when it differs from the previous line. The rest of the
                ' same day stays blank in the date column.
                If m_SeiqNow.nowDenYmd <> CType(PI_dr("DEN_YMD"), String).Trim Then      '2016/08/16 追加
                    ' The stored date is compared trimmed, so padding in DEN_YMD does not force a
                    ' repeat. Print_MeisaiNyukin shares nowDenYmd, so a payment on the same day as
                    ' a sale also leaves its date blank.
                    .Cell("**明細_月日", 0, iRow).Value = ToYMDFormat(PI_dr("DEN_YMD").ToString, FORMAT_DATE_TYPE.DOT_MD)
                    m_SeiqNow.nowDenYmd = CType(PI_dr("DEN_YMD"), String).Trim
                End If
                ' Only division codes 511, 512, 531 and 532 print their division name. Other codes
                ' leave this cell empty.
                If PI_dr("DENKU_CD").ToString = "511" Or PI_dr("DENKU_CD").ToString = "512" Or
                       PI_dr("DENKU_CD").ToString = "531" Or PI_dr("DENKU_CD").ToString = "532" Then
                    .Cell("**明細_伝区", 0, iRow).Value = PI_dr("DENKU_RM").ToString
                End If
                ' The slip number is repeated only when either the data kind or the number
                ' changes. Matching the number alone would merge a sales slip and a payment slip
                ' that share a number.
                If m_SeiqNow.nowDataKbn <> CType(PI_dr("DATA_KBN"), enmDataKbn) Or m_SeiqNow.nowDenNo <> CType(PI_dr("DEN_NO"), Integer) Then
                    ' nowDataKbn and nowDenNo are shared with Print_MeisaiNyukin, so suppression
                    ' works across sales and payment rows printed in sequence.
                    .Cell("**明細_伝票NO", 0, iRow).Value = PI_dr("DEN_NO").ToString
                    m_SeiqNow.nowDataKbn = CType(PI_dr("DATA_KBN"), enmDataKbn)
                    m_SeiqNow.nowDenNo = CType(PI_dr("DEN_NO"), Integer)
                End If
                ' OUTHIN_CD overrides HIN_CD when it is not blank. The code column is filled only
                ' when the option is on.
                If m_Joken.injiHinCd = True Then
                    ' Columns read with CType(..., String) throw on a DBNull value, so the method
                    ' returns -255 with a warning. Columns read with .ToString print an empty cell
                    ' instead.
                    If CType(PI_dr("OUTHIN_CD"), String).Trim = "" Then
                        .Cell("**明細_商品コード", 0, iRow).Value = CType(PI_dr("HIN_CD"), String)
                    Else
                        .Cell("**明細_商品コード", 0, iRow).Value = CType(PI_dr("OUTHIN_CD"), String)
                    End If
                End If
                ' The item name prints whatever the options are, preferring OUTHIN_NM1 when it is
                ' not blank. Only the code and spec columns depend on m_Joken.
                If CType(PI_dr("OUTHIN_NM1"), String).Trim = "" Then
                    .Cell("**明細_品名１", 0, iRow).Value = CType(PI_dr("HIN_NM1"), String)
                Else
                    .Cell("**明細_品名１", 0, iRow).Value = CType(PI_dr("OUTHIN_NM1"), String)
                End If
                ' When injiHinNm2 is off, the spec column stays empty even if OUTHIN_NM2 or KIKAKU
                ' has data.
                If m_Joken.injiHinNm2 Then
                    If CType(PI_dr("OUTHIN_NM2"), String).Trim = "" Then
                        .Cell("**明細_規格型番", 0, iRow).Value = CType(PI_dr("KIKAKU"), String)
                    Else
                        .Cell("**明細_規格型番", 0, iRow).Value = CType(PI_dr("OUTHIN_NM2"), String)
                    End If
                End If
                ' 590:値引き　の場合、印字しない
                If CType(PI_dr("DENKU_CD"), String) <> "590" Then
                    ' A zero quantity leaves the cell blank instead of printing 0.
                    If CType(PI_dr("SUR"), Decimal) <> 0 Then
                        ' The three options differ in which helper formats SUR to
                        ' gKetaSUR_SYOSU_DISP decimals and whether trailing zeros are then
                        ' trimmed.
                        Select Case m_Joken.SurInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**明細_数量", 0, iRow).Value = ToCurrency(ToEffectiveDigit_Zero(PI_dr("SUR").ToString, gKetaSUR_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**明細_数量", 0, iRow).Value = ToCurrency(ToEffectiveDigit(PI_dr("SUR").ToString, gKetaSUR_SYOSU_DISP))
                            ' This option trims trailing zeros, e.g. "12.50" becomes "12.5" and
                            ' "3.00" becomes "3". The trim stops at the decimal point, so
                            ' "1,200.00" becomes "1,200".
                            Case Else
                                ' With 0 decimals there is no point to stop at. Trimming here
                                ' would turn "100" into "1", so it is skipped.
                                If gKetaSUR_SYOSU_DISP = 0 Then
                                    .Cell("**明細_数量", 0, iRow).Value = ToCurrency(ToEffectiveDigit_Zero(PI_dr("SUR").ToString, gKetaSUR_SYOSU_DISP))
                                Else
                                    ' The order of the two trims matters. "3.00" becomes "3." and
                                    ' then "3". Trimming "." first would leave "3." because the
                                    ' zeros still end the string.
                                    .Cell("**明細_数量", 0, iRow).Value = ToCurrency(ToEffectiveDigit_Zero(PI_dr("SUR").ToString, gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                End If

                        End Select
                    End If
                    ' The unit is written even when the quantity is zero and that cell is left
                    ' blank.
                    .Cell("**明細_単位", 0, iRow).Value = CType(PI_dr("TANI_NM"), String)
                    ' A zero unit price leaves the cell blank, like a zero quantity.
                    If CType(PI_dr("TANKA"), Decimal) <> 0 Then
                        Select Case m_Joken.TankaInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**明細_単価", 0, iRow).Value = ToCurrency(ToEffectiveDigit_Zero(PI_dr("TANKA").ToString, gKetaTANKA_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**明細_単価", 0, iRow).Value = ToCurrency(ToEffectiveDigit(PI_dr("TANKA").ToString, gKetaTANKA_SYOSU_DISP))
                            Case Else
                                ' Same guard as the quantity: without decimals, TrimEnd("0") would
                                ' eat the integer's zeros.
                                If gKetaTANKA_SYOSU_DISP = 0 Then
                                    .Cell("**明細_単価", 0, iRow).Value = ToCurrency(ToEffectiveDigit_Zero(PI_dr("TANKA").ToString, gKetaTANKA_SYOSU_DISP))
                                Else
                                    .Cell("**明細_単価", 0, iRow).Value = ToCurrency(ToEffectiveDigit_Zero(PI_dr("TANKA").ToString, gKetaTANKA_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                End If
                        End Select
                    End If
                    ' A zero amount leaves the amount cell blank. The payment method below prints
                    ' its amount without this check.
                    If CType(PI_dr("KIN"), Decimal) <> 0 Then
                        .Cell("**明細_金額", 0, iRow).Value = ToCurrency(PI_dr("KIN").ToString)
                    End If

                    ' 納入先名の印字
                    If PI_dr("LINE_NO").ToString.Equals("1") Then
                        ' LINE_NO is compared as the text "1", so the delivery name appears only
                        ' on the first line of a slip. A value such as "01" would not match.
                        .Cell("**明細_納入先名", 0, iRow).Value = PI_dr("NOUNYU_NM1").ToString
                    End If

                    .Cell("**明細_備考", 0, iRow).Value = PI_dr("BIKOU").ToString
                    ' Pieces per case and case count always print with 0 decimals and have no zero
                    ' check, so a zero value is still passed through ToCurrency.
                    .Cell("**明細_入数", 0, iRow).Value = ToCurrency(ToEffectiveDigit(PI_dr("IRI_SUR").ToString, 0))
                    .Cell("**明細_ケース数", 0, iRow).Value = ToCurrency(ToEffectiveDigit(PI_dr("CASE_SUR").ToString, 0))
                    ' 受注番号－行番号の印字
                    If CType(PI_dr("JYU_NO"), String).Trim <> "" Then
                        ' For example, JYU_NO "123" and JYU_LINE_NO "4" print as "123-4". When the
                        ' order number is blank, the line number is not printed either.
                        .Cell("**明細_受注No-行No", 0, iRow).Value = CType(PI_dr("JYU_NO"), String).Trim & "-" & CType(PI_dr("JYU_LINE_NO"), String).Trim
                    End If

                    ' 税率
                    If CType(PI_dr("ZEIRIT"), Integer) <> 0 Then
                        ' With ZEIRIT 10 the cell reads "(" + KAZEI_RM + " 10%)". A rate of 0
                        ' drops the percentage and keeps only the remark in parentheses.
                        .Cell("**明細_課税+税率", 0, iRow).Value = "(" & CType(PI_dr("KAZEI_RM"), String) & " " & CType(PI_dr("ZEIRIT"), Integer) & "%)"
                    Else
                        .Cell("**明細_課税+税率", 0, iRow).Value = "(" & CType(PI_dr("KAZEI_RM"), String) & ")"
                    End If
                End If

            End With

            iRtn = 0
        Catch ex As System.Exception
            ' Any failure shows a warning box in Finally and returns -255. Callers test for a
            ' negative result.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message joins the exception text with the type and name of the method from the
            ' current stack frame, so the warning box shows where the error happened.
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' The box appears only when strErrMsg was set. An Exit Try path returns -255 silently.
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "請求書", System.Windows.Forms.MessageBoxButtons.OK,
                                                     System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

    ''' <summary>
    ''' 明細：入金データ1件分を印刷
    ''' </summary>
    ''' <param name="PI_dr"></param>
    ''' <returns></returns>
    Private Function Print_MeisaiNyukin(ByRef PI_dr As DataRow) As Integer
        Const THIS_METHOD_NAME As String = "Print_MeisaiNyukin"
        Dim strErrMsg As String = ""
        Dim iRtn As Integer = -255

        Try
            ' Like the sales line, this writes on the current row and leaves advancing the row and
            ' page checks to other code.
            Dim iRow As Integer = m_SeiqNow.cy

            With Me.XlsxReport1
                ' Uses the same shared date as sales lines, so the payment's date is blank when it
                ' matches the previous printed line of either kind.
                If m_SeiqNow.nowDenYmd <> CType(PI_dr("DEN_YMD"), String).Trim Then      '2016/08/16 追加
                    .Cell("**明細_月日", 0, iRow).Value = ToYMDFormat(PI_dr("DEN_YMD").ToString, FORMAT_DATE_TYPE.DOT_MD)
                    m_SeiqNow.nowDenYmd = CType(PI_dr("DEN_YMD"), String).Trim
                End If
                ' Sets the same shared slip keys as the sales method. This lets the next sales
                ' line with the same number but a different DATA_KBN still print its number.
                If m_SeiqNow.nowDataKbn <> CType(PI_dr("DATA_KBN"), enmDataKbn) Or m_SeiqNow.nowDenNo <> CType(PI_dr("DEN_NO"), Integer) Then
                    .Cell("**明細_伝票NO", 0, iRow).Value = PI_dr("DEN_NO").ToString
                    m_SeiqNow.nowDataKbn = CType(PI_dr("DATA_KBN"), enmDataKbn)
                    m_SeiqNow.nowDenNo = CType(PI_dr("DEN_NO"), Integer)
                End If
                ' A payment has no item, so its division name and account name go in the item-name
                ' column.
                .Cell("**明細_品名１", 0, iRow).Value = CType(PI_dr("DENKU_RM"), String) & " " & CType(PI_dr("KOZA_NM"), String)
                ' Unlike the sales line, the amount prints even when it is zero. KIN must not be
                ' DBNull here because CType to String would throw.
                .Cell("**明細_金額", 0, iRow).Value = ToCurrency(CType(PI_dr("KIN"), String))
                .Cell("**明細_備考", 0, iRow).Value = PI_dr("BIKOU").ToString
            End With

            iRtn = 0
        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "請求書", System.Windows.Forms.MessageBoxButtons.OK,
                                                     System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

    ''' <summary>
    ''' 明細：特殊処理（摘要行など）
    ''' </summary>
    ''' <returns></returns>
    Private Function Print_MeisaiTokskTop() As Integer

        Const THIS_METHOD_NAME As String = "Print_MeisaiTokskTop"
        Dim strErrMsg As String = ""
        Dim iRtn As Integer = -255

        Try
            With Me.XlsxReport1

                ' A detail page holds 30 rows. The check comes before writing so this row goes
                ' onto a fresh page instead of past the last slot.
                If m_SeiqNow.meisaiCnt = 30 Then
                    ' A negative result from MakeNewPage counts as failure.
                    If MakeNewPage() < 0 Then
                        ' Exit Try leaves iRtn at -255 and shows no message here.
                        Exit Try
                    End If
                End If
                ' The three den-toksk values come from m_SeiqNow rather than a DataRow, so they
                ' must be set before this call. They fill the code, name and remarks columns of
                ' one row.
                .Cell("**明細_商品コード", 0, m_SeiqNow.cy).Value = m_SeiqNow.denTokskNm1
                .Cell("**明細_品名１", 0, m_SeiqNow.cy).Value = m_SeiqNow.denTokskNm2
                ' The code is wrapped in parentheses in the remarks column, e.g. a code "A01"
                ' prints as "(A01)".
                .Cell("**明細_備考", 0, m_SeiqNow.cy).Value = "(" & m_SeiqNow.denTokskCd & ")"

                ' The count-up comes after the cells are written, so m_SeiqNow.cy still points at
                ' this row while it is filled.
                m_SeiqNow.MeisaiCountUp()

            End With

            iRtn = 0
        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "請求書", System.Windows.Forms.MessageBoxButtons.OK,
                                                     System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

    ''' <summary>
    ''' 明細：「売上合計」
    ''' </summary>
    ''' <returns></returns>
    Private Function Print_MeisaiTokskGokei() As Integer

        Const THIS_METHOD_NAME As String = "Print_MeisaiTokskGokei"
        Dim strErrMsg As String = ""
        Dim iRtn As Integer = -255

        Try
            With Me.XlsxReport1

                ' Same 30-row check as Print_MeisaiTokskTop, so the subtotal row never lands past
                ' the last slot of a page.
                If m_SeiqNow.meisaiCnt = 30 Then
                    If MakeNewPage() < 0 Then
                        Exit Try
                    End If
                End If
                ' This subtotal is marked with a single "＊" in each mark column. The customer
                ' total in Print_MeisaiUriGokei uses "＊＊".
                .Cell("**明細_記号１", 0, m_SeiqNow.cy).Value = "＊"
                .Cell("**明細_記号２", 0, m_SeiqNow.cy).Value = "＊"
                .Cell("**明細_合計", 0, m_SeiqNow.cy).Value = "売上合計"
                ' Total including tax = pre-tax sum + tax sum, e.g. 10,000 + 1,000 = 11,000.
                .Cell("**明細_金額", 0, m_SeiqNow.cy).Value = ToCurrency(m_SeiqNow.tokskKeiNuki + m_SeiqNow.tokskKeiZei)

                ' The count-up comes after the amount is written, so the row index stays on this
                ' row for all four cells.
                m_SeiqNow.MeisaiCountUp()

                'ゼロクリア
                m_SeiqNow.tokskKeiNuki = 0
                m_SeiqNow.tokskKeiZei = 0
            End With

            iRtn = 0
        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "請求書", System.Windows.Forms.MessageBoxButtons.OK,
                                                     System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

    ''' <summary>
    ''' 印字するデータ：伝票明細（日別、請求先枝番ごと）
    '''                 請求日-請求先コード-請求先枝番順
    ''' </summary>
    ''' <param name="PI_NyukinGrpKbn">入金サブグループ区分</param>
    ''' <param name="PI_dr">印字対象レコードデータ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Print_GokeiSeq(ByVal PI_NyukinGrpKbn As String, ByRef PI_dr() As DataRow) As Integer
        ' iRow is only a copy of m_SeiqNow.cy for the current summary row.
        Dim strErrMsg As String = ""
        Dim iRtn As Integer = -255
        Dim iRow As Integer = 0

        Try
            With Me.XlsxReport1

                ' Resets the shared state left by any earlier customer before the summary pages
                ' use it.
                m_SeiqNow.Initialize()
                ' PI_dr(0) is read before the loop, so an empty array throws. The method then
                ' shows a warning and returns -255.
                m_SeiqNow.SeqskCd = CType(PI_dr(0)("SEQSK_CD"), String)
                ' The count starts at 1 for the first summary row, matching the reset done after
                ' each page break below.
                m_SeiqNow.meisaiCnt = 1
                m_SeiqNow.pageNo = 1

                ' Page 1 is built before any row is written. The full array is passed along with
                ' the page number.
                If MakeNewPage_GokeiSeq(1, PI_dr) < 0 Then
                    Exit Try
                End If

                For i As Integer = 0 To PI_dr.Length - 1
                    ' The count starts at 1 and is checked before writing, so each summary page
                    ' takes 19 rows. For example, 45 customers give pages of 19, 19 and 7.
                    If m_SeiqNow.meisaiCnt > C_DSN_MEISAI_CNT_GOKEI_SEQ Then
                        m_SeiqNow.pageNo += 1
                        ' A failure while building a later page stops everything, so none of the
                        ' per-customer invoices print.
                        If MakeNewPage_GokeiSeq(m_SeiqNow.pageNo, PI_dr) < 0 Then
                            Exit Try
                        End If
                        m_SeiqNow.meisaiCnt = 1
                        ' The row position restarts at 0 on a new summary page. The count restarts
                        ' at 1 to match the first page.
                        m_SeiqNow.cy = 0
                    End If
                    iRow = m_SeiqNow.cy
                    ' Code and names are written as raw row values with no format or trimming.
                    .Cell("**請求先コード", 0, iRow).Value = PI_dr(i)("SEQSK_CD")
                    .Cell("**請求先名１", 0, iRow).Value = PI_dr(i)("SEQSK_NM1")
                    .Cell("**請求先名２", 0, iRow).Value = PI_dr(i)("SEQSK_NM2")
                    ' When only sales are printed, the balance, payment, adjustment and carry-over
                    ' columns stay empty.
                    If m_Joken.gokeiUriOnly = False Then
                        '書式設定
                        .Cell("**前回請求額", 0, iRow).Attr.Format = "#,##0"
                        .Cell("**前回請求額", 0, iRow).Value = PI_dr(i)("ZENZAN")
                        '書式設定
                        .Cell("**御入金額", 0, iRow).Attr.Format = "#,##0"
                        ' Payment and adjustment are cast to Decimal, so a DBNull there throws.
                        ' The balance and carry-over columns take the raw value.
                        .Cell("**御入金額", 0, iRow).Value = CType(PI_dr(i)("NYU_KIN"), Decimal)
                        '書式設定
                        .Cell("**調整額", 0, iRow).Attr.Format = "#,##0"
                        .Cell("**調整額", 0, iRow).Value = CType(PI_dr(i)("NYU_TYOSEI"), Decimal)
                        '書式設定
                        .Cell("**差引繰越額", 0, iRow).Attr.Format = "#,##0"
                        .Cell("**差引繰越額", 0, iRow).Value = PI_dr(i)("KURIKOSI")
                    End If
                    '書式設定
                    .Cell("**今回御買上額", 0, iRow).Attr.Format = "#,##0"
                    .Cell("**今回御買上額", 0, iRow).Value = PI_dr(i)("URI_KIN")
                    '一括請求判定
                    If CInt(PI_dr(i)("TAX_PROC_FL")) = 2 Then
                        .Cell("**消費税", 0, iRow).Value = "(" & Com06.ToCurrency(PI_dr(i)("IKKATUZEI")) & ")"
                    Else
                        .Cell("**消費税", 0, iRow).Attr.Format = "#,##0"
                        .Cell("**消費税", 0, iRow).Value = PI_dr(i)("IKKATUZEI")
                    End If
                    .Cell("**今回御請求額", 0, iRow).Attr.Format = "#,##0"
                    .Cell("**今回御請求額", 0, iRow).Value = PI_dr(i)("KONZAN")
                    ' The summary table uses its own count-up, separate from MeisaiCountUp used by
                    ' the detail lines.
                    m_SeiqNow.MeisaiCountUp_GokeiSeiq()
                Next

                'ページ終了
                .Page.End()

                ' The second pass prints one full invoice per customer, in the same order as the
                ' summary table.
                For i As Integer = 0 To PI_dr.Length - 1
                    ' Print_OneSeqsk reads the customer from m_drSeqsk, so it must be set before
                    ' the call.
                    m_drSeqsk = PI_dr(i)
                    ' A failed invoice ends the loop at once. That row and all later rows keep
                    ' their Sumi value unchanged.
                    If Print_OneSeqsk() < 0 Then
                        Exit Try
                    End If
                    ' The row is marked done only after its invoice printed without error.
                    m_drSeqsk("Sumi") = 1
                    ' Advances counter 0 of the progress form once per finished customer.
                    m_frmSyori.CountUp(0)
                    ' Lets the progress form handle a Cancel click during the loop.
                    Application.DoEvents()
                    ' Cancel is checked after each customer, so the current invoice is always
                    ' finished and marked before stopping.
                    If m_frmSyori.CancelClicked = True Then
                        ' Setting the message makes Finally show it. iRtn stays -255, so a
                        ' cancelled run is reported to the caller as a failure.
                        strErrMsg = "処理を中止しました。"
                        Exit Try
                    End If

                Next
            End With

            iRtn = 0
        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "請求書", System.Windows.Forms.MessageBoxButtons.OK,
                                                     System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try

        Return iRtn
    End Function

    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport8.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Report engine errors go to the shared judge routine with the report object and event
        ' arguments. This form does not handle them itself.
        Com02.Com02_JudgeVBReportError(Me.XlsxReport1, e)
    End Sub

    ''' <summary>
    ''' INIファイルの読込処理
    ''' </summary>
    Private Function ReadIni() As Integer

        Const THIS_METHOD_NAME As String = "ReadIni"
        Dim strErrMsg As String = ""
        Dim strParam As String = ""
        Dim iRtn As Integer = -255

        Try
            '印刷フラグ
            For i As Integer = 0 To 1
                Com05_IniGet(gstrMyPgIniFullPath, Me.Name, m_iniKeyInsatuOn(i), strParam)
                ' Only "0" after trimming unchecks the box. Any other value, including an empty
                ' one, leaves it checked, so the default is on.
                If strParam.Trim = "0" Then
                    m_chkInsatuOn(i).Checked = False
                Else
                    m_chkInsatuOn(i).Checked = True
                End If
            Next

            'トランザクション請求書印字
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GokeiSeiqsyo", strParam)
            ' Same rule as the print flags: only "0" turns the option off.
            If strParam.Trim = "0" Then
                chkGokeiSeiqsyo.Checked = False
            Else
                chkGokeiSeiqsyo.Checked = True
            End If

            iRtn = 0

        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "請求書", System.Windows.Forms.MessageBoxButtons.OK,
                                                     System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

    ''' <summary>
    ''' INIファイルの書込み
    ''' </summary>
    Private Function WriteIni() As Integer

        Const THIS_METHOD_NAME As String = "WriteIni"
        Dim strErrMsg As String = ""
        Dim iRtn As Integer = -255

        Try
            '印刷フラグ
            For i As Integer = 0 To 1
                ' Writes "1" or "0" to the same keys and section that ReadIni reads, so saved
                ' states come back unchanged.
                If m_chkInsatuOn(i).Checked = True Then
                    Com05_IniSet(gstrMyPgIniFullPath, Me.Name, m_iniKeyInsatuOn(i), "1")
                Else
                    Com05_IniSet(gstrMyPgIniFullPath, Me.Name, m_iniKeyInsatuOn(i), "0")
                End If
            Next

            'トランザクション請求書印字
            If chkGokeiSeiqsyo.Checked = True Then
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GokeiSeiqsyo", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GokeiSeiqsyo", "0")
            End If

            iRtn = 0

        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "請求書", System.Windows.Forms.MessageBoxButtons.OK,
                                                     System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

    Private Sub btnAllChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllChoose.Click
        '全選択ボタン押下
        Me.spdBody.ActiveSheet.AddSelection(0, 0, Me.spdBody_Sheet1.Rows.Count, 11)
    End Sub

    Private Sub btnAllCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCancel.Click
        '全解除ボタン押下
        Me.spdBody.ActiveSheet.RemoveSelection(0, 0, Me.spdBody_Sheet1.Rows.Count, 11)
    End Sub

    Private Sub spdBody_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdBody.CellDoubleClick
        'スプレッドをダブルクリック
        e.Cancel = True
        SubF6Syori()    'F6選択処理
    End Sub


    ''' <summary>
    ''' Prints the closing total rows for the current billing customer. Foreign-currency customers
    ''' get one "Total" row, and others get three rows: pre-tax, tax and total.
    ''' </summary>
    Private Function Print_MeisaiUriGokei() As Integer
        Const THIS_METHOD_NAME As String = "Print_MeisaiUriGokei"
        Dim strErrMsg As String = ""
        Dim iRtn As Integer = -255

        Try
            With Me.XlsxReport1
                ' Soto customers get a single combined line. All others get the three-line
                ' breakdown.
                If m_SeiqNow.GaikokuFl = FKDef.genmGaikokuFl.Soto Then
                    '帳票上、入金より外貨の場合、Totalのみ
                    'ページを作成する
                    If m_SeiqNow.meisaiCnt = 30 Then
                        If MakeNewPage() < 0 Then
                            Exit Try
                        End If
                    End If
                    ' Customer totals use "＊＊", setting them apart from the single-"＊" subtotal in
                    ' Print_MeisaiTokskGokei.
                    .Cell("**明細_記号１", 0, m_SeiqNow.cy).Value = "＊＊"
                    .Cell("**明細_記号２", 0, m_SeiqNow.cy).Value = "＊＊"
                    .Cell("**明細_合計", 0, m_SeiqNow.cy).Value = "Total"
                    ' Total = pre-tax sum + tax sum, e.g. 50,000 + 5,000 = 55,000.
                    .Cell("**明細_金額", 0, m_SeiqNow.cy).Value = ToCurrency(m_SeiqNow.seqskKeiNuki + m_SeiqNow.seqskKeiZei)
                    ' Unlike Print_MeisaiTokskGokei, the seqsk sums are not cleared here.
                    m_SeiqNow.MeisaiCountUp()
                Else

                    ' The page check is inside the loop, so the three rows may be split across two
                    ' pages.
                    For i As Integer = 0 To 2      '①Totalの税抜②税額③Total
                        'ページを作成する
                        If m_SeiqNow.meisaiCnt = 30 Then
                            ' A page failure partway through leaves the rows already written on
                            ' the report and returns -255.
                            If MakeNewPage() < 0 Then
                                Exit Try
                            End If
                        End If
                        .Cell("**明細_記号１", 0, m_SeiqNow.cy).Value = "＊＊"
                        .Cell("**明細_記号２", 0, m_SeiqNow.cy).Value = "＊＊"
                        Select Case i
                            Case 0
                                .Cell("**明細_合計", 0, m_SeiqNow.cy).Value = "税抜売上額"
                                ' For example, a pre-tax sum of 50,000 and tax of 5,000 print as
                                ' 50,000, 5,000 and 55,000 on the three rows.
                                .Cell("**明細_金額", 0, m_SeiqNow.cy).Value = ToCurrency(m_SeiqNow.seqskKeiNuki)
                            Case 1
                                .Cell("**明細_合計", 0, m_SeiqNow.cy).Value = "消費税額"
                                .Cell("**明細_金額", 0, m_SeiqNow.cy).Value = ToCurrency(m_SeiqNow.seqskKeiZei)
                            Case 2
                                .Cell("**明細_合計", 0, m_SeiqNow.cy).Value = "合計売上額"
                                .Cell("**明細_金額", 0, m_SeiqNow.cy).Value = ToCurrency(m_SeiqNow.seqskKeiNuki + m_SeiqNow.seqskKeiZei)
                        End Select
                        ' The count-up runs once per row, so the page check at the top of the next
                        ' pass sees the updated count.
                        m_SeiqNow.MeisaiCountUp()
                    Next
                End If
            End With

            iRtn = 0
        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                    st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, "請求書", System.Windows.Forms.MessageBoxButtons.OK,
                                                     System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

End Class
