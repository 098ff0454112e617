''' <summary>
''' Shared master-data definitions: a generic master record structure, enums for usage filters,
''' pending-change kinds, list output format and output type, and value/name pairs with lookup
''' helpers. The lookups scan a List(Of gtypValList) from the start and stop at the first match;
''' when nothing matches they return "", -1 or an empty item. GetComboListVal maps a GcComboBox's
''' selected index to the list entry at the same position, so the combo items must be loaded in the
''' list's order.
''' </summary>
Public Module MstDef

    ''' <summary>
    ''' Same layout as CLS_M81_Busyo.gtypBusyo plus KBN. Initialize likewise sets CNTER to -1 and
    ''' KousinSiji to Skip.
    ''' </summary>
    Public Structure gtypBnr

        ''' <summary>
        ''' 区分
        ''' </summary>
        ''' <remarks></remarks>
        Public KBN As String

        ''' <summary>
        ''' マスタコード
        ''' </summary>
        ''' <remarks></remarks>
        Public CD As String

        ''' <summary>
        ''' マスタ名称
        ''' </summary>
        ''' <remarks></remarks>
        Public NM As String

        ''' <summary>
        ''' 登録日時
        ''' </summary>
        ''' <remarks>レコード登録時にシステム時刻が自動で入る</remarks>
        Public TRK_YMD As String

        ''' <summary>
        ''' 更新日時
        ''' </summary>
        ''' <remarks>レコード登録時と更新時にシステム時刻が自動で入る</remarks>
        Public MNT_YMD As String

        ''' <summary>
        ''' 入力者
        ''' </summary>
        ''' <remarks></remarks>
        Public INPMAN As String

        Public INPMAN_RM As String

        ''' <summary>
        ''' 更新カウンタ
        ''' </summary>
        ''' <remarks>レコード登録時に０、更新される毎に１加算される</remarks>
        Public CNTER As Integer

        Public KousinSiji As defKousin

        Public Sub Initialize()
            KBN = ""
            CD = ""
            NM = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            INPMAN_RM = ""
            CNTER = -1
            KousinSiji = defKousin.Skip

        End Sub
    End Structure

    ''' <summary>
    ''' 抽出対象の利用区分
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum defFindSiyoKbn
        All = -1            '全て
        SiyoOff = 0         '利用不可
        SiyoOn = 1          '利用可能
        SiyoOnTeisi = 2     '利用可能(注文停止)
    End Enum

    ''' <summary>
    ''' メニュー処理のコード値一覧用
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypValList
        Public value As String
        Public nm As String
    End Structure

    ''' <summary>
    ''' Returns nm of the first entry whose value equals PI_Val, or "" when none does. Later entries
    ''' with the same value are never reached.
    ''' </summary>
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), PI_Val As String) As String

        Dim i As Integer

        For i = 0 To PI_List.Count - 1

            If PI_List(i).value = PI_Val Then
                GetValListNm = PI_List(i).nm
                Exit Function
            End If

        Next

        GetValListNm = ""

    End Function
    ''' <summary>
    ''' Compares against CStr(PI_Val), so 5 matches an entry "5" but not "05".
    ''' </summary>
    Public Function GetValListNm(ByRef PI_List As List(Of gtypValList), PI_Val As Integer) As String

        Dim i As Integer

        For i = 0 To PI_List.Count - 1

            If PI_List(i).value = CStr(PI_Val) Then
                GetValListNm = PI_List(i).nm
                Exit Function
            End If

        Next

        GetValListNm = ""

    End Function

    ''' <summary>
    ''' Only PI_Val is trimmed. " 3 " finds an entry "3", but an entry stored as " 3" is never
    ''' found. No match gives -1.
    ''' </summary>
    Public Function GetValListIdx(ByRef PI_List As List(Of gtypValList), PI_Val As String) As Integer

        Dim i As Integer

        For i = 0 To PI_List.Count - 1

            If PI_List(i).value = Trim(PI_Val) Then
                GetValListIdx = i
                Exit Function
            End If

        Next

        GetValListIdx = -1

    End Function


    ''' <summary>
    ''' On no match returns Nothing, which for this structure is an item whose two fields are both
    ''' Nothing. That result cannot be told apart from a real entry whose fields are Nothing.
    ''' </summary>
    Public Function GetValListItem(ByRef PI_List As List(Of gtypValList), PI_Val As String) As gtypValList

        Dim i As Integer

        For i = 0 To PI_List.Count - 1

            If PI_List(i).value = PI_Val Then
                GetValListItem = PI_List(i)
                Exit Function
            End If

        Next

        GetValListItem = Nothing

    End Function

    ''' <summary>
    ''' A Nothing combo, no selection (-1), or an index at or past PI_List.Count all give "".
    ''' </summary>
    Public Function GetComboListVal(ByRef PI_List As List(Of gtypValList), PI_Combo As GrapeCity.Win.Editors.GcComboBox) As String
        If PI_Combo Is Nothing Then
            GetComboListVal = ""

        ElseIf PI_Combo.SelectedIndex = -1 Then
            GetComboListVal = ""

        ElseIf PI_Combo.SelectedIndex >= PI_List.Count Then
            GetComboListVal = ""

        Else
            GetComboListVal = PI_List(PI_Combo.SelectedIndex).value
        End If

    End Function


    ''' <summary>
    ''' Skip, None and Non are all 0, so they compare equal, and an initialized record reads as "no
    ''' update" under any of the three names.
    ''' </summary>
    Public Enum defKousin
        Del = -1
        Skip = 0
        None = 0                'Skip と同じ（更新なし）
        Non = 0                 'Skip と同じ（更新なし）
        Add = 1
        Upd = 2
    End Enum

    Public Enum defMstListExcelFormat
        xlGeneral = 1
        xlText = 2
    End Enum

    Public Structure gtypMstListKoumoku
        Public JpnColNm As String
        Public SqlColNm As String
        Public XlsDataType As defMstListExcelFormat
        Public SyosuKeta As Integer
        Public FormatStr As String
        Public checked As Boolean

        Public Sub Initialize()
            JpnColNm = ""
            SqlColNm = ""
            XlsDataType = defMstListExcelFormat.xlGeneral
            SyosuKeta = 0
            FormatStr = ""
            checked = False
        End Sub
    End Structure

    Public Structure gtypMstErrCheck
        Public Koumoku As String
        Public ErrMsg As String

        Public Sub SetValue(PI_Koumoku As String, PI_ErrMsg As String)
            Koumoku = PI_Koumoku
            ErrMsg = PI_ErrMsg
        End Sub
    End Structure

    Public Enum defMstOutListType
        Excel
        Text
    End Enum

    Public Enum defLogFl
        Add
        UpdBefore
        UpdAfter
        Del
    End Enum
End Module
