''' <summary>伝票入力の一覧 (伝区・品種・課税区分・単位) を読み、コンボに詰め、コードで引く。</summary>
Public Module FK07

    ''' <summary>伝区 (C06_DENKU)</summary>
    Public Structure gtypFK07Denku
        ''' <summary>
        ''' These fields hold the C06_DENKU columns read by FK07_SetDenkuLst. The strings are
        ''' trimmed, and null numeric columns become 0.
        ''' </summary>
        Public DENKU_CD As String
        Public DENKU_RM As String
        Public SUR_FUGO As Integer
        Public KNG_FUGO As Integer
        Public TANKA_FUGO As Integer
        Public ZAIK_FUGO As Integer
        Public URIK_FUGO As Integer
        Public MUKE_FUGO As Integer
        Public MHAR_FUGO As Integer
        ''' <summary>
        ''' It is filled by converting the column's integer to this enum without a range check.
        ''' </summary>
        Public TANKA_UPD_FL As FKDef.genmTankaUpdFl
        Public GENKAKE_FL As Integer
        Public SIWAKE_FL As Integer
        Public ZEIDEN_FL As Integer
    End Structure

    ''' <summary>品種 (M62_HIN_SYU)</summary>
    Public Structure gtypFK07Hinsyu
        Public HIN_SYU_CD As String
        Public HIN_SYU_RM As String
        ''' <summary>
        ''' It is filled from the column's integer. The blank entry added by FK07_SetHinsyuLst
        ''' leaves it at the enum's zero value.
        ''' </summary>
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr
    End Structure

    ''' <summary>課税区分 (M01_KAZEI_HD と最初の施行日)</summary>
    Public Structure gtypFK07Kazei
        Public KAZEI As String
        Public KAZEI_RM As String
        Public ZEIBUN As Integer
        Public SIYO_KBN As Integer
        ''' <summary>
        ''' This is the earliest SEKOU_YMD among this code's M01_KAZEI_BD rows, as trimmed text. It
        ''' is "" when the code has no detail rows, because MIN then yields null.
        ''' </summary>
        Public MinSEKOU As String
    End Structure

    ''' <summary>単位</summary>
    Public Structure gtypFK07Tani
        Public TANI_NM As String
    End Structure

    ''' <summary>
    ''' Unlike FillCombos in FK04, it fills only one combo and sets no SelectedIndex, so each caller
    ''' decides the selection.
    ''' </summary>
    Private Sub FillCombo(ByVal PI_Combo As Object, ByVal PI_Blank As Boolean, ByVal PI_Items As List(Of KeyValuePair(Of String, String)))
        If PI_Combo Is Nothing Then Exit Sub
        PI_Combo.Items.Clear()
        If PI_Blank Then PI_Combo.AddList("", "")
        For Each kv In PI_Items
            PI_Combo.AddList(kv.Value, kv.Key)
        Next
    End Sub

    ''' <summary>
    ''' 伝票分類 PI_DenBnr の伝区 (伝区コードの先頭が伝票分類) を読み PO_List とコンボに入れる。
    ''' PI_Mode 1: コンボに「コード 名称」、それ以外: 名称だけ。PI_Where は追加の条件 (C06_DENKU の列、別名 C06)。
    ''' </summary>
    Public Function FK07_SetDenkuLst(ByVal PI_DenBnr As String, ByRef PO_List() As gtypFK07Denku, ByVal PI_Combo As Object,
                                     ByRef PO_ErrMsg As String, ByVal PI_Mode As Integer, ByVal PI_Where As String, ByVal PI_Blank As Boolean) As Integer
        PO_ErrMsg = ""
        Try
            Dim sql As String = "SELECT DENKU_CD, DENKU_RM, SUR_FUGO, KNG_FUGO, TANKA_FUGO, ZAIK_FUGO, URIK_FUGO, MUKE_FUGO, MHAR_FUGO, " &
                                "TANKA_UPD_FL, GENKAKE_FL, SIWAKE_FL, ZEIDEN_FL FROM C06_DENKU AS C06 WHERE KAISYA_CD = @P1 AND DENKU_CD LIKE @P2"
            ' The extra condition is wrapped in parentheses so that any OR inside it stays inside
            ' the AND.
            If Trim(If(PI_Where, "")) <> "" Then sql &= " AND (" & PI_Where & ")"
            sql &= " ORDER BY DENKU_CD"
            Dim ds As New DataSet
            Dim ret = gcnnMain.ExecuteAdapter(sql, ds, "", gstrKaiCd, Trim(PI_DenBnr) & "%")
            If ret < 0 Then
                PO_ErrMsg = "伝区マスタの読み込みに失敗しました。"
                Return -1
            End If
            Dim lst As New List(Of gtypFK07Denku)
            Dim items As New List(Of KeyValuePair(Of String, String))
            ' A non-negative result other than Ok is treated as success with no rows, which gives
            ' an empty array and a combo with only the optional blank row.
            If ret = Com01Def.Com01Err.Ok Then
                For Each r As DataRow In ds.Tables(0).Rows
                    Dim d As New gtypFK07Denku
                    d.DENKU_CD = CStr(NzDb(r("DENKU_CD"), "")).Trim
                    d.DENKU_RM = CStr(NzDb(r("DENKU_RM"), "")).Trim
                    d.SUR_FUGO = CInt(NzDb(r("SUR_FUGO"), 0))
                    d.KNG_FUGO = CInt(NzDb(r("KNG_FUGO"), 0))
                    d.TANKA_FUGO = CInt(NzDb(r("TANKA_FUGO"), 0))
                    d.ZAIK_FUGO = CInt(NzDb(r("ZAIK_FUGO"), 0))
                    d.URIK_FUGO = CInt(NzDb(r("URIK_FUGO"), 0))
                    d.MUKE_FUGO = CInt(NzDb(r("MUKE_FUGO"), 0))
                    d.MHAR_FUGO = CInt(NzDb(r("MHAR_FUGO"), 0))
                    d.TANKA_UPD_FL = CInt(NzDb(r("TANKA_UPD_FL"), 0))
                    d.GENKAKE_FL = CInt(NzDb(r("GENKAKE_FL"), 0))
                    d.SIWAKE_FL = CInt(NzDb(r("SIWAKE_FL"), 0))
                    d.ZEIDEN_FL = CInt(NzDb(r("ZEIDEN_FL"), 0))
                    lst.Add(d)
                    ' In mode 1, code "10" with name "X" is shown as "10 X". The code itself is
                    ' still what goes into Tag.
                    items.Add(New KeyValuePair(Of String, String)(d.DENKU_CD, If(PI_Mode = 1, d.DENKU_CD & " " & d.DENKU_RM, d.DENKU_RM)))
                Next
            End If
            ' The blank row is added only to the combo, not to PO_List. With PI_Blank, combo
            ' position i therefore matches PO_List(i - 1). FK07_SetHinsyuLst instead keeps the two
            ' aligned.
            PO_List = lst.ToArray
            FillCombo(PI_Combo, PI_Blank, items)
            Return 0
        Catch ex As Exception
            ' Any exception ends up here before PO_List is assigned, so the caller's previous
            ' array stays as it was.
            PO_ErrMsg = "伝区マスタの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>コンボを参照渡しにする呼び出し (C# の ref) の形。中身は上と同じ。</summary>
    Public Function FK07_SetDenkuLst(ByVal PI_DenBnr As String, ByRef PO_List() As gtypFK07Denku, ByRef PI_Combo As Ctl_GcColorCombo,
                                     ByRef PO_ErrMsg As String, ByVal PI_Mode As Integer, ByVal PI_Where As String, ByVal PI_Blank As Boolean) As Integer
        ' CObj routes the call to the Object overload. That overload only calls members on the
        ' control and never replaces the reference.
        Return FK07_SetDenkuLst(PI_DenBnr, PO_List, CObj(PI_Combo), PO_ErrMsg, PI_Mode, PI_Where, PI_Blank)
    End Function

    ''' <summary>伝票分類 PI_DenBnr で使う品種を読み PO_List とコンボに入れる。PI_Blank なら両方の先頭に空白の行。</summary>
    Public Function FK07_SetHinsyuLst(ByVal PI_DenBnr As String, ByRef PO_List() As gtypFK07Hinsyu, ByVal PI_Combo As Object,
                                      ByRef PO_ErrMsg As String, ByVal PI_Where As String, ByVal PI_Blank As Boolean) As Integer
        PO_ErrMsg = ""
        Try
            ' This uses the same class-to-column mapping as FK04_SetCombo_HinSyu, so both places
            ' filter kinds the same way.
            Dim col As String = HinSyuSiyoColumn(PI_DenBnr)
            Dim sql As String = "SELECT HIN_SYU_CD, HIN_SYU_RM, HIN_SYU_BNR FROM M62_HIN_SYU WHERE KAISYA_CD = @P1"
            If col <> "" Then sql &= " AND " & col & " = 1"
            If Trim(If(PI_Where, "")) <> "" Then sql &= " AND (" & PI_Where & ")"
            sql &= " ORDER BY HIN_SYU_CD"
            Dim ds As New DataSet
            Dim ret = gcnnMain.ExecuteAdapter(sql, ds, "", gstrKaiCd)
            If ret < 0 Then
                PO_ErrMsg = "品種マスタの読み込みに失敗しました。"
                Return -1
            End If
            Dim lst As New List(Of gtypFK07Hinsyu)
            Dim items As New List(Of KeyValuePair(Of String, String))
            ' 空白の行もコンボと同じ位置に持つ (コンボの選択位置が一覧の位置)
            If PI_Blank Then lst.Add(New gtypFK07Hinsyu With {.HIN_SYU_CD = "", .HIN_SYU_RM = ""})
            If ret = Com01Def.Com01Err.Ok Then
                For Each r As DataRow In ds.Tables(0).Rows
                    Dim h As New gtypFK07Hinsyu
                    h.HIN_SYU_CD = CStr(NzDb(r("HIN_SYU_CD"), "")).Trim
                    h.HIN_SYU_RM = CStr(NzDb(r("HIN_SYU_RM"), "")).Trim
                    h.HIN_SYU_BNR = CInt(NzDb(r("HIN_SYU_BNR"), 0))
                    lst.Add(h)
                    items.Add(New KeyValuePair(Of String, String)(h.HIN_SYU_CD, h.HIN_SYU_RM))
                Next
            End If
            PO_List = lst.ToArray
            FillCombo(PI_Combo, PI_Blank, items)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "品種マスタの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>税分類 PI_Zeibun の課税区分を読み PO_List とコンボに入れる (使用中のもの)。</summary>
    Public Function FK07_SetKazeiLst(ByVal PI_Zeibun As genmZeibun, ByRef PO_List() As gtypFK07Kazei, ByVal PI_Combo As Object,
                                     ByRef PO_ErrMsg As String, ByVal PI_Blank As Boolean) As Integer
        PO_ErrMsg = ""
        Try
            Dim ds As New DataSet
            ' SIYO_KBN <> 0 keeps only codes in use. The correlated subquery takes the earliest
            ' start date per code from the detail table. The tax class enum is bound to @P2 as an
            ' integer.
            Dim ret = gcnnMain.ExecuteAdapter("SELECT H.KAZEI, H.KAZEI_RM, H.ZEIBUN, H.SIYO_KBN, " &
                                              "(SELECT MIN(B.SEKOU_YMD) FROM M01_KAZEI_BD AS B WHERE B.KAISYA_CD = H.KAISYA_CD AND B.KAZEI = H.KAZEI) AS MIN_SEKOU " &
                                              "FROM M01_KAZEI_HD AS H WHERE H.KAISYA_CD = @P1 AND H.ZEIBUN = @P2 AND H.SIYO_KBN <> 0 ORDER BY H.KAZEI",
                                              ds, "", gstrKaiCd, CInt(PI_Zeibun))
            If ret < 0 Then
                PO_ErrMsg = "課税区分マスタの読み込みに失敗しました。"
                Return -1
            End If
            Dim lst As New List(Of gtypFK07Kazei)
            Dim items As New List(Of KeyValuePair(Of String, String))
            ' A non-negative result other than Ok gives an empty PO_List. With PI_Blank, only the
            ' blank combo row remains.
            If ret = Com01Def.Com01Err.Ok Then
                For Each r As DataRow In ds.Tables(0).Rows
                    Dim k As New gtypFK07Kazei
                    k.KAZEI = CStr(NzDb(r("KAZEI"), "")).Trim
                    k.KAZEI_RM = CStr(NzDb(r("KAZEI_RM"), "")).Trim
                    k.ZEIBUN = CInt(NzDb(r("ZEIBUN"), 0))
                    k.SIYO_KBN = CInt(NzDb(r("SIYO_KBN"), 0))
                    k.MinSEKOU = CStr(NzDb(r("MIN_SEKOU"), "")).Trim
                    lst.Add(k)
                    items.Add(New KeyValuePair(Of String, String)(k.KAZEI, k.KAZEI_RM))
                Next
            End If
            ' As with the slip kinds, PI_Blank adds only a combo row, so with a blank the combo
            ' positions are shifted by one relative to PO_List.
            PO_List = lst.ToArray
            FillCombo(PI_Combo, PI_Blank, items)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "課税区分マスタの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>単位 (商品マスタにある単位名) を読み PO_List とコンボに入れる。</summary>
    Public Function FK07_SetTaniLst(ByRef PO_List() As gtypFK07Tani, ByVal PI_Combo As Object, ByRef PO_ErrMsg As String,
                                    ByVal PI_Where As String, ByVal PI_Blank As Boolean) As Integer
        PO_ErrMsg = ""
        Try
            ' A single DISTINCT column is read, and each unit name becomes both the code and the
            ' display text.
            Dim sql As String = "SELECT DISTINCT TANI_NM FROM M52_HIN WHERE KAISYA_CD = @P1 AND TANI_NM <> ''"
            If Trim(If(PI_Where, "")) <> "" Then sql &= " AND (" & PI_Where & ")"
            sql &= " ORDER BY TANI_NM"
            Dim ds As New DataSet
            Dim ret = gcnnMain.ExecuteAdapter(sql, ds, "", gstrKaiCd)
            If ret < 0 Then
                PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                Return -1
            End If
            Dim lst As New List(Of gtypFK07Tani)
            Dim items As New List(Of KeyValuePair(Of String, String))
            If ret = Com01Def.Com01Err.Ok Then
                For Each r As DataRow In ds.Tables(0).Rows
                    Dim t As New gtypFK07Tani
                    t.TANI_NM = CStr(NzDb(r("TANI_NM"), "")).Trim
                    lst.Add(t)
                    items.Add(New KeyValuePair(Of String, String)(t.TANI_NM, t.TANI_NM))
                Next
            End If
            ' With PI_Blank, the combo again has one more row at the top than PO_List.
            PO_List = lst.ToArray
            FillCombo(PI_Combo, PI_Blank, items)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "商品マスタの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>伝区コードの位置 (なければ -1)。</summary>
    Public Function FK07_GetDenkuIdx(ByRef PI_List() As gtypFK07Denku, ByVal PI_DenkuCd As String) As Integer
        ' Both sides are trimmed and a null code counts as "". The scan returns the first match.
        If PI_List Is Nothing Then Return -1
        For i As Integer = 0 To PI_List.Length - 1
            If Trim(PI_List(i).DENKU_CD) = Trim(If(PI_DenkuCd, "")) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>品種コードの位置 (なければ -1)。</summary>
    Public Function FK07_GetHinsyuIdx(ByRef PI_List() As gtypFK07Hinsyu, ByVal PI_HinSyuCd As String) As Integer
        If PI_List Is Nothing Then Return -1
        For i As Integer = 0 To PI_List.Length - 1
            ' On a list built with PI_Blank, an empty or null code matches the blank entry at
            ' index 0, not -1.
            If Trim(PI_List(i).HIN_SYU_CD) = Trim(If(PI_HinSyuCd, "")) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>課税区分コードの位置 (なければ -1)。</summary>
    Public Function FK07_GetKazeiIdx(ByRef PI_List() As gtypFK07Kazei, ByVal PI_KazeiCd As String) As Integer
        If PI_List Is Nothing Then Return -1
        For i As Integer = 0 To PI_List.Length - 1
            ' The comparison is on the trimmed code only, so entries with the same code and
            ' different names cannot be told apart here.
            If Trim(PI_List(i).KAZEI) = Trim(If(PI_KazeiCd, "")) Then Return i
        Next
        Return -1
    End Function

End Module
