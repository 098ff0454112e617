''' <summary>コンボボックスの共通処理 (マスタの一覧を詰める、コードで選ぶ)。</summary>
''' <remarks>コンボは入力コントロール (Ctl_GcColorCombo) を遅延バインドで扱う: Items.Clear、AddList(表示名, コード)、項目の Tag にコード。</remarks>
Public Module FK04

    ''' <summary>伝票分類 → 品種マスタの使用フラグ列</summary>
    Friend Function HinSyuSiyoColumn(ByVal PI_DenBnr As String) As String
        ' The class code is trimmed and upper-cased, so " a" selects the same column as "A". Any
        ' other value, including an empty one, returns "". The callers read "" as no filter and
        ' then list every kind for the company.
        Select Case Trim(PI_DenBnr).ToUpper
            Case "0" : Return "SIYO_HTU"
            Case "1" : Return "SIYO_SIR"
            Case "4" : Return "SIYO_JYU"
            Case "5" : Return "SIYO_URI"
            Case "7" : Return "SIYO_NSK"
            Case "A" : Return "SIYO_PRD"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' コードが PI_Val の項目を選ぶ (項目の Tag、なければ PI_Col 列の表示名と比べる)。
    ''' 見つからなければ PI_NotFoundDefault のとき PI_DefaultIdx を選ぶ。選んだ位置を返す (なければ -1)。
    ''' </summary>
    Public Function FK04_GetComboSelectIndex(ByVal PI_Combo As Object, ByVal PI_Val As String,
                                             Optional ByVal PI_NotFoundDefault As Boolean = True,
                                             Optional ByVal PI_Col As Integer = 0, Optional ByVal PI_DefaultIdx As Integer = 0) As Integer
        ' With no combo there is nothing to select, so it returns -1 and changes nothing.
        If PI_Combo Is Nothing Then Return -1
        ' A null value counts as "". Trimming lets " 01" match an item keyed "01". An empty value
        ' matches the first item whose key trims to "", such as the blank row that FillCombos
        ' adds.
        Dim v As String = Trim(If(PI_Val, ""))
        Dim items As Object = PI_Combo.Items
        Dim n As Integer = CInt(items.Count)
        For i As Integer = 0 To n - 1
            Dim it As Object = items(i)
            Dim key As String
            ' The item's Tag (its code) is used first. Only an item without a Tag is compared by
            ' the display text of column PI_Col.
            If it.Tag IsNot Nothing Then
                key = Trim(CStr(it.Tag))
            Else
                key = Trim(ItemText(it, PI_Col))
            End If
            ' The first match wins, so later items with the same key can never be selected through
            ' this function.
            If key = v Then
                PI_Combo.SelectedIndex = i
                Return i
            End If
        Next
        ' When no item matches, PI_DefaultIdx is clamped into 0..n-1. With 3 items, 5 becomes 2
        ' and -1 becomes 0. The index returned is then a fallback, not a match, so the return
        ' value alone does not show whether PI_Val was found.
        If PI_NotFoundDefault AndAlso n > 0 Then
            Dim idx As Integer = Math.Min(Math.Max(PI_DefaultIdx, 0), n - 1)
            PI_Combo.SelectedIndex = idx
            Return idx
        End If
        ' This is reached with an empty combo or with PI_NotFoundDefault off. It clears the
        ' selection.
        PI_Combo.SelectedIndex = -1
        Return -1
    End Function

    ''' <summary>
    ''' It reads SubItems(PI_Col).Value by late binding. Any failure, such as an item without
    ''' SubItems or a column out of range, falls back to the item's Text.
    ''' </summary>
    Private Function ItemText(ByVal PI_Item As Object, ByVal PI_Col As Integer) As String
        Try
            Return CStr(PI_Item.SubItems(PI_Col).Value)
        Catch
            Return CStr(PI_Item.Text)
        End Try
    End Function

    ''' <summary>一覧をコンボに詰める (PI_AddBlank なら先頭に空行)。</summary>
    Private Sub FillCombos(ByVal PI_AddBlank As Boolean, ByVal PI_Rows As List(Of KeyValuePair(Of String, String)), ByVal PI_Combos() As Object)
        ' Null entries are skipped, so a caller can pass a combo variable that is not set yet
        ' without checking it.
        If PI_Combos Is Nothing Then Exit Sub
        For Each cbo As Object In PI_Combos
            If cbo Is Nothing Then Continue For
            ' Clearing first means that refilling the same combo replaces its rows instead of
            ' appending to them.
            cbo.Items.Clear()
            ' The blank row goes in first, so it sits at index 0 and gets code "".
            If PI_AddBlank Then cbo.AddList("", "")
            For Each kv As KeyValuePair(Of String, String) In PI_Rows
                ' AddList takes the display name, then the code. This is why Value (display) is
                ' passed before Key (code).
                cbo.AddList(kv.Value, kv.Key)
            Next
            ' 作った一覧は先頭 (空行があれば空行) を選んでおく (画面は選択を読む)
            If cbo.Items.Count > 0 Then cbo.SelectedIndex = 0
        Next
    End Sub

    ''' <summary>
    ''' PO_List is created before the query, so callers get an empty list even on failure. It
    ''' returns -1 with a message only when ExecuteAdapter returns a negative value. Rows are copied
    ''' only on Com01Err.Ok; any other non-negative result is still success, with an empty list.
    ''' </summary>
    Private Function ReadList(ByVal PI_Sql As String, ByVal PI_MstNm As String, ByRef PO_List As List(Of KeyValuePair(Of String, String)),
                              ByRef PO_ErrMsg As String, ByVal ParamArray PI_Params() As Object) As Integer
        PO_List = New List(Of KeyValuePair(Of String, String))
        Dim ds As New DataSet
        Dim ret = gcnnMain.ExecuteAdapter(PI_Sql, ds, "", PI_Params)
        If ret < 0 Then
            PO_ErrMsg = PI_MstNm & "の読み込みに失敗しました。"
            Return -1
        End If
        If ret = Com01Def.Com01Err.Ok Then
            For Each r As DataRow In ds.Tables(0).Rows
                ' Column 0 becomes the key and column 1 the display text. NzDb turns DB nulls into
                ' "" before trimming.
                PO_List.Add(New KeyValuePair(Of String, String)(CStr(NzDb(r(0), "")).Trim, CStr(NzDb(r(1), "")).Trim))
            Next
        End If
        Return 0
    End Function

    ''' <summary>事業所 (M20_JIGYOUSYO) の一覧。Tag に事業所コード。</summary>
    Public Function FK04_SetCombo_Jigyou(ByVal PI_AddBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Combos() As Object) As Integer
        PO_ErrMsg = ""
        Dim lst As List(Of KeyValuePair(Of String, String)) = Nothing
        ' On failure the function returns before FillCombos, so the combos keep their current
        ' rows.
        If ReadList("SELECT JIGYOU_CD, JIGYOU_RM FROM M20_JIGYOUSYO WHERE KAISYA_CD = @P1 ORDER BY JIGYOU_CD", "事業所マスタ", lst, PO_ErrMsg, gstrKaiCd) < 0 Then Return -1
        FillCombos(PI_AddBlank, lst, PI_Combos)
        Return 0
    End Function

    ''' <summary>品種 (M62_HIN_SYU) のうち伝票分類 PI_DenBnr で使うものの一覧。</summary>
    Public Function FK04_SetCombo_HinSyu(ByVal PI_AddBlank As Boolean, ByVal PI_DenBnr As String, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Combos() As Object) As Integer
        PO_ErrMsg = ""
        Dim col As String = HinSyuSiyoColumn(PI_DenBnr)
        Dim sql As String = "SELECT HIN_SYU_CD, HIN_SYU_RM FROM M62_HIN_SYU WHERE KAISYA_CD = @P1"
        ' The use-flag filter is added only for a known class. An unknown class gives every kind
        ' of the company.
        If col <> "" Then sql &= " AND " & col & " = 1"
        sql &= " ORDER BY HIN_SYU_CD"
        Dim lst As List(Of KeyValuePair(Of String, String)) = Nothing
        If ReadList(sql, "品種マスタ", lst, PO_ErrMsg, gstrKaiCd) < 0 Then Return -1
        FillCombos(PI_AddBlank, lst, PI_Combos)
        Return 0
    End Function

    ''' <summary>入金グループ区分 (得意先マスタにある値) の一覧。表示名も区分。</summary>
    Public Function FK04_SetCombo_NyukinGrp(ByVal PI_AddBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Combos() As Object) As Integer
        PO_ErrMsg = ""
        Dim lst As List(Of KeyValuePair(Of String, String)) = Nothing
        ' The same column is selected twice so that each value is both the code (Tag) and the
        ' display name.
        If ReadList("SELECT DISTINCT NYUKIN_GRP_KBN, NYUKIN_GRP_KBN FROM M32_TOKSK WHERE KAISYA_CD = @P1 AND NYUKIN_GRP_KBN <> '' ORDER BY NYUKIN_GRP_KBN",
                    "得意先マスタ", lst, PO_ErrMsg, gstrKaiCd) < 0 Then Return -1
        FillCombos(PI_AddBlank, lst, PI_Combos)
        Return 0
    End Function

    ''' <summary>敬称 (マスタにある値と既定の 様・御中・殿) の一覧。</summary>
    Public Function FK04_SetCombo_Keisyo(ByVal PI_AddBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Combos() As Object) As Integer
        PO_ErrMsg = ""
        ' The three default honorifics come first, in fixed order. Master values follow in sorted
        ' order, and any value equal to a default is skipped. Master values 殿 and 各位 give 様, 御中,
        ' 殿, 各位.
        Dim lst As New List(Of KeyValuePair(Of String, String))
        For Each k As String In New String() {"様", "御中", "殿"}
            lst.Add(New KeyValuePair(Of String, String)(k, k))
        Next
        Dim more As List(Of KeyValuePair(Of String, String)) = Nothing
        ' If the read fails, the defaults already built are dropped and the combos are left
        ' untouched.
        If ReadList("SELECT DISTINCT KEISYO_NM, KEISYO_NM FROM M32_TOKSK WHERE KAISYA_CD = @P1 AND KEISYO_NM <> '' ORDER BY KEISYO_NM",
                    "得意先マスタ", more, PO_ErrMsg, gstrKaiCd) < 0 Then Return -1
        For Each kv In more
            ' Exists is an exact key comparison against the whole list built so far, so a master
            ' value matching a default is not added twice.
            If Not lst.Exists(Function(x) x.Key = kv.Key) Then lst.Add(kv)
        Next
        FillCombos(PI_AddBlank, lst, PI_Combos)
        Return 0
    End Function

    ''' <summary>単位 (商品マスタにある単位名) の一覧。</summary>
    Public Function FK04_SetCombo_Tani(ByVal PI_AddBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Combos() As Object) As Integer
        PO_ErrMsg = ""
        Dim lst As List(Of KeyValuePair(Of String, String)) = Nothing
        If ReadList("SELECT DISTINCT TANI_NM, TANI_NM FROM M52_HIN WHERE KAISYA_CD = @P1 AND TANI_NM <> '' ORDER BY TANI_NM",
                    "商品マスタ", lst, PO_ErrMsg, gstrKaiCd) < 0 Then Return -1
        FillCombos(PI_AddBlank, lst, PI_Combos)
        Return 0
    End Function

    ''' <summary>このパソコンのプリンタ名の一覧 (Com02 と同じプリンタ)。PO_Default に既定のプリンタ。</summary>
    Public Function FK04_GetPrinter(ByRef PO_Default As String) As String()
        PO_Default = Global.Printers.PrinterSpool.DefaultPrinter
        Return Global.Printers.PrinterSpool.InstalledPrinters
    End Function

End Module
