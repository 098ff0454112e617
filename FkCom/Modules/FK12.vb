''' <summary>
''' 出力項目の選択: 帳票のファイル出力で選ばれた列 (gusrFK12_ColSelect、出力順) と並べ替え
''' (gintFK12_SortCol の列を gstrFK12_SortType の ASC/DESC で、0～2 の順) を渡す。列と並べ替えは SQL の列名。
''' </summary>
Public Module FK12

    ''' <summary>選ばれた 1 列: 見出し (ColNm) と SQL の列 (SqlColNm)。</summary>
    Public Structure gtypFK12_ColSelect
        Public ColNm As String
        Public SqlColNm As String
    End Structure

    Public gusrFK12_ColSelect() As gtypFK12_ColSelect

    ''' <summary>並べ替えの列 (空は指定なし)。</summary>
    Public gintFK12_SortCol() As String = {"", "", ""}

    ''' <summary>並べ替えの向き (ASC / DESC)。</summary>
    Public gstrFK12_SortType() As String = {"", "", ""}

End Module
