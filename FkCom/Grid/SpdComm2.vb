Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

''' <summary>
''' 複数段の明細スプレッドの共通処理。明細 1 件は DanSuu 行からなり、各項目（Fld）は段（Dan：明細内の行）と
''' 列（Retu）に置かれ、ColSpan/RowSpan で結合する。表示項目の後ろに非表示項目の列が続く。
''' </summary>
Public Module SpdComm2

    ''' <summary>項目 1 つの定義</summary>
    Public Structure gtypSpdFldInfo
        Dim Nm As String
        ''' <summary>
        ''' Retu is the sheet column of the field's top-left cell, and Dan is its 0-based row within
        ''' one entry; FindFld compares Dan with row Mod DanSuu.
        ''' </summary>
        Dim Retu As Integer
        Dim Dan As Integer
        Dim ColSpan As Integer
        Dim RowSpan As Integer
        Dim CellStyleNm As String
        ''' <summary>
        ''' AddNewRow writes this value into the field's cell when it inserts an entry.
        ''' </summary>
        Dim ValueAsNewRow As Object
        Dim IsDisp As Boolean
        ''' <summary>
        ''' When True, AddNewRow clears the stop-on-Enter bit of the cell, and the
        ''' NextEditableNoSkip search passes over the field.
        ''' </summary>
        Dim IsSkip As Boolean
        ''' <summary>
        ''' IsShown requires both IsDisp and IsYuko, so clearing either one hides the field from
        ''' every search direction.
        ''' </summary>
        Dim IsYuko As Boolean
        ''' <summary>
        ''' Sets the editable bit of the cell state that AddNewRow gives the field in a newly
        ''' inserted entry.
        ''' </summary>
        Dim CanEditAsNewRow As Boolean

        ''' <summary>既定値に戻す（結合なし・表示・有効・止まる・新規行では入力不可）</summary>
        Public Sub Initialize()
            Nm = ""
            Retu = 0
            Dan = 0
            ColSpan = 1
            RowSpan = 1
            CellStyleNm = ""
            ValueAsNewRow = Nothing
            IsDisp = True
            IsSkip = False
            IsYuko = True
            CanEditAsNewRow = False
        End Sub
    End Structure

    ''' <summary>スプレッド全体の定義</summary>
    Public Structure gtypSpdInfo
        Dim DanSuu As Integer
        ''' <summary>
        ''' ColCnt_Dsp limits the columns SearchNextCell scans, and ColCnt_All limits the columns
        ''' AddNewRow fills. A value of 0 or less means the sheet's column count, and both are
        ''' clipped to it.
        ''' </summary>
        Dim ColCnt_Dsp As Integer
        Dim ColCnt_All As Integer
        Dim FldCnt_Dsp As Integer
        ''' <summary>
        ''' Only the first FldCnt_All entries of Fld, up to the array's length, are scanned or set
        ''' up.
        ''' </summary>
        Dim FldCnt_All As Integer
        ''' <summary>
        ''' AddNewRow applies this style and BlankCellValue to every cell of a new entry before the
        ''' fields are set, so cells outside every field keep them.
        ''' </summary>
        Dim BlankCellStyleNm As String
        Dim BlankCellValue As Object
        Dim Fld() As gtypSpdFldInfo
        ''' <summary>売上明細の項目位置（Fld の添字）</summary>
        Dim FldPos As SpdFldPos
    End Structure

    Public Enum SearchDirection
        Up
        Down
        Left
        Right
        NextEditableNoSkip
    End Enum

    ''' <summary>新しい明細の罫線</summary>
    Public Enum cellBorderType
        Meisai_Top = 1
    End Enum

    ''' <summary>伝票明細スプレッドの項目（Fld の添字）。生産入力 (D61) の並び: 表示項目 0～17、18 から非表示項目</summary>
    Public Enum SpdFldDenpyouTable
        RowSakujo = 0
        Denku = 1
        HinCd = 2
        Hinmei = 3
        Kikaku = 4
        SoukoCd = 5
        SoukoRm = 6
        KouseiSuryou = 7
        Suryou = 8
        HinsyuRm = 9
        Tani = 10
        Tanka = 11
        Kingaku = 12
        SirCd = 13
        SirRm = 14
        Biko = 15
        Photo = 16
        Hachu = 17
        DenkuCd = 19
        HinsyuCd = 20
        Bnr = 21
    End Enum

    ''' <summary>売上明細スプレッドの項目（Fld の添字）。表示項目の後ろ、MEI_SEQ から非表示項目</summary>
    Public Enum SpdFldPos
        [SELECT] = 0
        JYU_NO
        JLINE_NO
        DENKU_RM
        SYUKKA_FL_DSP
        HIN_CD
        HIN_NM1
        KIKAKU
        SOUKO_CD
        SOUKO_RM
        IRI_SUR
        CASE_SUR
        SUR
        HIN_SYU_RM
        TANI_NM
        GENTANKA
        GENKA
        TANKA
        KIN
        GAI_TANKA
        GAI_KIN
        BIKOU
        SIRSK_CD
        SIRSK_RM
        CHECK_MK
        RelaySir
        KAZEI_RM
        ''' <summary>
        ''' The members after MEI_SEQ count on from 27, so JDATA_NO is 28 and CNTER_Jyu is 29.
        ''' </summary>
        MEI_SEQ = 27
        JDATA_NO
        CNTER_Jyu
        JMEI_SEQ
        DENKU_CD
        Sou_JIGYOU_CD
        KAZEI_CD
        ZEIRIT
        ZEIOFF
        ZEI
        GEN_ZEIOFF
        GEN_ZEI
        HIN_SYU_CD
        HIN_SYU_BNR
        SYUKKA_FL
        SyukkaCnt_Other
        SyukkaSur_Other
        SyukkaJur_Other
        SyukkaKin_Other
        JyuSur
        JyuJur
        JyuKin
        UriRelaySirMeiCnt
        JyuRelayHtuMeiCnt
        JyuRelaySirMeiCnt
        Hin_TUKA_CD
        Hin_JIGYOU_CD
        Hin_TANI_JUR
        Hin_HIRI_SUR
        Hin_ZAIKO_YOUHI
        Hin_GENKA_HOU
        Hin_HGEN_TNK_NUKI
        Hin_YOTEI_SUR_YOUHI
        Hin_YOTEI_SUR
        JUR
        GenTnk_Standard
        GenTnk_LastSir
        GenTnk_SoukoAvg
    End Enum

    Private Function DanCount(ByRef info As gtypSpdInfo) As Integer
        ' A DanSuu of 0 or less is treated as 1, which keeps the Mod operations from dividing by
        ' zero and makes AddNewRow insert at least one row.
        Return Math.Max(1, info.DanSuu)
    End Function

    ''' <summary>セルを含む項目の添字（無ければ -1）</summary>
    Private Function FindFld(ByRef info As gtypSpdInfo, ByVal row As Integer, ByVal col As Integer) As Integer
        If info.Fld Is Nothing OrElse row < 0 OrElse col < 0 Then Return -1
        ' Example: with DanSuu 2, a field with Dan 1, Retu 3 and ColSpan 2 owns row 5, column 4,
        ' because 5 Mod 2 is 1 and 4 falls in columns 3 to 4. The first matching field wins, so
        ' overlapping definitions resolve to the lower index.
        Dim dan As Integer = row Mod DanCount(info)
        For i As Integer = 0 To Math.Min(info.FldCnt_All, info.Fld.Length) - 1
            With info.Fld(i)
                If dan >= .Dan AndAlso dan < .Dan + Math.Max(1, .RowSpan) AndAlso col >= .Retu AndAlso col < .Retu + Math.Max(1, .ColSpan) Then Return i
            End With
        Next
        Return -1
    End Function

    ''' <summary>
    ''' セル（行・列）の項目の添字と、その明細の先頭行を返す。どの項目にも当たらないときは添字を変えない。
    ''' </summary>
    Public Sub GetSpdFldIdx(ByRef PI_SpdInfo As gtypSpdInfo, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                            ByRef PO_FldIdx As Integer, ByRef PO_TopRow As Integer)
        Dim idx As Integer = FindFld(PI_SpdInfo, PI_Row, PI_Col)
        ' On a miss, PO_FldIdx keeps the caller's previous value. The top row is the row minus its
        ' offset: row 5 with DanSuu 2 gives 4.
        If idx >= 0 Then PO_FldIdx = idx
        If PI_Row >= 0 Then PO_TopRow = PI_Row - PI_Row Mod DanCount(PI_SpdInfo)
    End Sub

    ''' <summary>
    ''' 次に移るセルを探す。Up/Down/Left/Right はその向きの隣の表示項目、NextEditableNoSkip は右へ（行末なら
    ''' 次の段・次の明細へ）進んで最初の、入力可で止まる表示項目。どちらも項目の左上のセルを返し、見つからなければ
    ''' 現在のセルを返す。
    ''' </summary>
    Public Sub SearchNextCell(ByRef PI_SpdInfo As gtypSpdInfo, ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                              ByVal PI_Direction As SearchDirection, ByRef PO_Row As Integer, ByRef PO_Col As Integer)
        PO_Row = PI_Row
        PO_Col = PI_Col
        Dim dans As Integer = DanCount(PI_SpdInfo)
        ' Only the displayed columns are searched, so the hidden columns that follow the display
        ' area are never reached.
        Dim colEnd As Integer = Math.Min(PI_Sheet.ColumnCount, If(PI_SpdInfo.ColCnt_Dsp > 0, PI_SpdInfo.ColCnt_Dsp, PI_Sheet.ColumnCount))
        Dim curFld As Integer = FindFld(PI_SpdInfo, PI_Row, PI_Col)
        Dim curTop As Integer = PI_Row - PI_Row Mod dans
        Dim r As Integer, c As Integer

        Select Case PI_Direction
            Case SearchDirection.NextEditableNoSkip
                r = PI_Row
                c = PI_Col + 1
                Do While r < PI_Sheet.RowCount
                    Do While c < colEnd
                        Dim f As Integer = FindFld(PI_SpdInfo, r, c)
                        If f >= 0 AndAlso IsShown(PI_SpdInfo, PI_Sheet, f, r, c) Then
                            With PI_SpdInfo.Fld(f)
                                ' Only the field's top-left cell qualifies (row offset equal to
                                ' Dan and column equal to Retu), so a merged field is found once.
                                ' Editability is read from the sheet's Locked flag, not from
                                ' CanEditAsNewRow.
                                If r Mod dans = .Dan AndAlso c = .Retu AndAlso Not .IsSkip AndAlso Not PI_Sheet.Cells(r, c).Locked Then
                                    PO_Row = r
                                    PO_Col = c
                                    Exit Sub
                                End If
                            End With
                        End If
                        c += 1
                    Loop
                    r += 1
                    ' Later rows are scanned from column 0, and the search never wraps to the top
                    ' of the sheet.
                    c = 0
                Loop

            Case SearchDirection.Up, SearchDirection.Down
                Dim stepRow As Integer = If(PI_Direction = SearchDirection.Up, -1, 1)
                r = PI_Row + stepRow
                Do While r >= 0 AndAlso r < PI_Sheet.RowCount
                    ' The search steps one row at a time in the same column. TakeFld rejects cells
                    ' of the same field in the same entry, so with DanSuu 2 and a field spanning
                    ' both rows, going Down from row 4 skips row 5 and lands on row 6 if that
                    ' field is shown there.
                    If TakeFld(PI_SpdInfo, PI_Sheet, r, PI_Col, curFld, curTop, dans, PO_Row, PO_Col) Then Exit Sub
                    r += stepRow
                Loop

            Case SearchDirection.Left, SearchDirection.Right
                Dim stepCol As Integer = If(PI_Direction = SearchDirection.Left, -1, 1)
                c = PI_Col + stepCol
                Do While c >= 0 AndAlso c < colEnd
                    If TakeFld(PI_SpdInfo, PI_Sheet, PI_Row, c, curFld, curTop, dans, PO_Row, PO_Col) Then Exit Sub
                    c += stepCol
                Loop
        End Select
    End Sub

    ''' <summary>(row, col) に現在とは別の表示項目があれば、その左上のセルを返す</summary>
    Private Function TakeFld(ByRef info As gtypSpdInfo, ByVal sheet As SheetView, ByVal row As Integer, ByVal col As Integer,
                             ByVal curFld As Integer, ByVal curTop As Integer, ByVal dans As Integer,
                             ByRef PO_Row As Integer, ByRef PO_Col As Integer) As Boolean
        Dim f As Integer = FindFld(info, row, col)
        If f < 0 Then Return False
        Dim top As Integer = row - row Mod dans
        ' The same field in another entry has a different top row, so it counts as a new target.
        If f = curFld AndAlso top = curTop Then Return False
        If Not IsShown(info, sheet, f, row, col) Then Return False
        ' The field's top-left cell is returned. For example, a hit at row 7 on a field with Dan 0
        ' and DanSuu 2 gives row 6.
        PO_Row = top + info.Fld(f).Dan
        PO_Col = info.Fld(f).Retu
        Return True
    End Function

    Private Function IsShown(ByRef info As gtypSpdInfo, ByVal sheet As SheetView, ByVal f As Integer, ByVal row As Integer, ByVal col As Integer) As Boolean
        With info.Fld(f)
            ' Visibility is taken from the field's starting column but from the row actually being
            ' tested.
            Return .IsDisp AndAlso .IsYuko AndAlso sheet.Columns(.Retu).Visible AndAlso sheet.Rows(row).Visible
        End With
    End Function

    ''' <summary>
    ''' PI_RowPos に明細 1 件分（DanSuu 行）を挿入し、項目ごとにスタイル・初期値・結合・状態（新規行で入力可か、
    ''' 止まるか）を設定する。項目の無いセルは空白セルのスタイルと値にする。PI_RowHeader は行見出しの表示。
    ''' </summary>
    Public Sub AddNewRow(ByRef PI_SpdInfo As gtypSpdInfo, ByRef PI_Sheet As SheetView, ByVal PI_RowPos As Integer,
                         ByVal PI_Border As cellBorderType, ByVal PI_RowHeader As String)
        Dim dans As Integer = DanCount(PI_SpdInfo)
        Dim cols As Integer = Math.Min(PI_Sheet.ColumnCount, If(PI_SpdInfo.ColCnt_All > 0, PI_SpdInfo.ColCnt_All, PI_Sheet.ColumnCount))
        ' The entry's rows are inserted at PI_RowPos, so existing rows from there down move below
        ' the new entry.
        PI_Sheet.AddRows(PI_RowPos, dans)

        If cols > 0 Then
            With PI_Sheet.Cells(PI_RowPos, 0, PI_RowPos + dans - 1, cols - 1)
                If Not String.IsNullOrEmpty(PI_SpdInfo.BlankCellStyleNm) Then .StyleName = PI_SpdInfo.BlankCellStyleNm
                .Value = PI_SpdInfo.BlankCellValue
            End With
            ' Every cell starts locked and skipped on Enter; the loop below then gives each
            ' field's top-left cell its own state.
            SpdComm.SetCellState(PI_Sheet, PI_RowPos, 0, PI_RowPos + dans - 1, cols - 1, SpdComm.genmCellState.UnEditable_Skip)
        End If

        If PI_SpdInfo.Fld IsNot Nothing Then
            For i As Integer = 0 To Math.Min(PI_SpdInfo.FldCnt_All, PI_SpdInfo.Fld.Length) - 1
                With PI_SpdInfo.Fld(i)
                    Dim r As Integer = PI_RowPos + .Dan
                    ' Fields placed past the sheet's last column or at a Dan deeper than DanSuu
                    ' are left out without an error.
                    If .Retu >= PI_Sheet.ColumnCount OrElse .Dan >= dans Then Continue For
                    Dim cell As Cell = PI_Sheet.Cells(r, .Retu)
                    If Not String.IsNullOrEmpty(.CellStyleNm) Then
                        cell.StyleName = .CellStyleNm
                        ' 明細ごとに書式（小数桁など）を変えられるよう、セル型は明細のセルごとに持たせる
                        Dim style As NamedStyle = If(PI_Sheet.FpSpread Is Nothing, Nothing, PI_Sheet.FpSpread.NamedStyles.Find(.CellStyleNm))
                        ' Clone gives this cell its own copy of the style's cell type. For
                        ' example, changing DecimalPlaces on one entry's cell leaves the named
                        ' style and the other entries unchanged.
                        If style IsNot Nothing AndAlso style.CellType IsNot Nothing Then cell.CellType = CType(style.CellType.Clone(), BaseCellType)
                    End If
                    cell.Value = .ValueAsNewRow
                    ' AddSpanCell takes the row count before the column count, so RowSpan comes
                    ' before ColSpan here.
                    If .ColSpan > 1 OrElse .RowSpan > 1 Then PI_Sheet.AddSpanCell(r, .Retu, Math.Max(1, .RowSpan), Math.Max(1, .ColSpan))
                    ' CanEditAsNewRow sets bit 1 and not IsSkip sets bit 2. True with IsSkip False
                    ' gives 3 (Editable_NoSkip), False with IsSkip False gives 2 (locked but
                    ' stops), and False with IsSkip True gives 0. Only the top-left cell of a span
                    ' receives this state.
                    Dim state As Integer = If(.CanEditAsNewRow, 1, 0) Or If(.IsSkip, 0, 2)
                    SpdComm.SetCellState(PI_Sheet, r, .Retu, CType(state, SpdComm.genmCellState))
                End With
            Next
        End If

        If PI_Border = cellBorderType.Meisai_Top AndAlso cols > 0 Then
            ' The ComplexBorder arguments are left, top, right and bottom, so only a thin top line
            ' is drawn across the entry's first row, separating it from the entry above.
            PI_Sheet.Cells(PI_RowPos, 0, PI_RowPos, cols - 1).Border =
                New ComplexBorder(Nothing, New ComplexBorderSide(ComplexBorderSideStyle.ThinLine), Nothing, Nothing)
        End If

        If PI_Sheet.RowHeader.ColumnCount > 0 Then
            With PI_Sheet.RowHeader.Cells(PI_RowPos, 0)
                .Value = PI_RowHeader
                ' The header cell spans all rows of the entry, so each entry shows one label.
                If dans > 1 Then .RowSpan = dans
            End With
        End If
    End Sub

End Module
