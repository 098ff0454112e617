''' <summary>通貨: 通貨マスタ (M65_TUKA) の一覧と、日付のレート (M66_TUKA_RATE)。</summary>
Public Module MDL_FK25

    Public Const C_TUKA_JPY As String = "JPY"

    ''' <summary>通貨 (桁数は金額・単価の小数桁)</summary>
    Public Class CurrencyInfo
        Public TUKA_CD As String = ""
        Public TUKA_NM As String = ""
        Public KIN_KETA As Integer
        Public TANKA_KETA As Integer
    End Class

    ''' <summary>通貨の一覧を読み、コンボに通貨コードを詰めて円を選ぶ。PO_JpyIdx に円の位置。</summary>
    Public Function FK25_SetTukaLst(ByRef PO_List As List(Of CurrencyInfo), ByRef PO_JpyIdx As Integer, ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_Combo As Object = Nothing) As Integer
        PO_ErrMsg = ""
        PO_JpyIdx = -1
        ' A list passed in is reused and cleared; Nothing gets a new list. Either way the caller
        ' ends up with only this read's rows.
        If PO_List Is Nothing Then PO_List = New List(Of CurrencyInfo)
        PO_List.Clear()
        Try
            Dim ds As New DataSet
            ' The order is HYOJI_JUN and then TUKA_CD. Both the list and the combo follow that
            ' order.
            Dim ret = gcnnMain.ExecuteAdapter("SELECT TUKA_CD, TUKA_NM, KIN_KETA, TANKA_KETA FROM M65_TUKA WHERE KAISYA_CD = @P1 ORDER BY HYOJI_JUN, TUKA_CD", ds, "", gstrKaiCd)
            If ret < 0 Then
                PO_ErrMsg = "通貨マスタの読み込みに失敗しました。"
                Return -1
            End If
            ' Only Ok adds rows. Any other non-negative result leaves an empty list, PO_JpyIdx -1,
            ' and a return of 0.
            If ret = Com01Def.Com01Err.Ok Then
                For Each r As DataRow In ds.Tables(0).Rows
                    PO_List.Add(New CurrencyInfo With {.TUKA_CD = CStr(NzDb(r("TUKA_CD"), "")).Trim, .TUKA_NM = CStr(NzDb(r("TUKA_NM"), "")).Trim,
                                                       .KIN_KETA = CInt(NzDb(r("KIN_KETA"), 0)), .TANKA_KETA = CInt(NzDb(r("TANKA_KETA"), 0))})
                Next
            End If
            ' JPY is looked up after the list is filled. If there is no JPY row, the index is -1
            ' and the combo selection is left unchanged.
            PO_JpyIdx = FK25_GetTukaIdx(PO_List, C_TUKA_JPY)
            ' PI_Combo is typed Object, so Items, AddList and SelectedIndex are resolved at run
            ' time. A control without these members throws, and the Catch below turns that into
            ' -1.
            If PI_Combo IsNot Nothing Then
                PI_Combo.Items.Clear()
                ' The combo is cleared and then filled in list order, so combo item i is
                ' PO_List(i). That is why PO_JpyIdx can be used as its SelectedIndex.
                For Each c As CurrencyInfo In PO_List
                    PI_Combo.AddList(c.TUKA_CD, c.TUKA_CD)
                Next
                ' 初期表示は日本円
                If PO_JpyIdx >= 0 Then PI_Combo.SelectedIndex = PO_JpyIdx
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "通貨マスタの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>通貨コードの位置 (なければ -1)。</summary>
    Public Function FK25_GetTukaIdx(ByRef PI_List As List(Of CurrencyInfo), ByVal PI_TukaCd As String) As Integer
        If PI_List Is Nothing Then Return -1
        For i As Integer = 0 To PI_List.Count - 1
            ' Both codes are trimmed and compared ignoring case, so " jpy" finds "JPY". A Nothing
            ' code is compared as "".
            If String.Equals(Trim(PI_List(i).TUKA_CD), Trim(If(PI_TukaCd, "")), StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' 通貨の日付 PI_Ymd のレート (適用日が PI_Ymd 以前で最新のもの)。円・空は 1、レートがなければ 0。
    ''' </summary>
    Public Function FK25_GetRate(ByVal PI_TukaCd As String, ByVal PI_Ymd As String) As Decimal
        Dim cd As String = Trim(If(PI_TukaCd, ""))
        ' A blank code or JPY returns 1 without querying the database.
        If cd = "" OrElse String.Equals(cd, C_TUKA_JPY, StringComparison.OrdinalIgnoreCase) Then Return 1D
        Try
            Dim ds As New DataSet
            ' TOP 1 with TEKIYO_YMD DESC picks the latest rate that is not after the date.
            ' Example: rates of 150 from 20240101 and 155 from 20240401 give 150 for 20240315.
            Dim ret = gcnnMain.ExecuteAdapter("SELECT TOP 1 RATE FROM M66_TUKA_RATE WHERE KAISYA_CD = @P1 AND TUKA_CD = @P2 AND TEKIYO_YMD <= @P3 ORDER BY TEKIYO_YMD DESC",
                                              ds, "", gstrKaiCd, cd, DigitsOf(PI_Ymd))
            ' A result other than Ok, or any exception (swallowed by the empty Catch), falls
            ' through to 0. A null RATE also gives 0.
            If ret = Com01Def.Com01Err.Ok Then Return CDec(NzDb(ds.Tables(0).Rows(0)("RATE"), 0))
        Catch
        End Try
        Return 0D
    End Function

End Module
