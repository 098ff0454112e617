Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

''' <summary>スプレッド共通処理（セル状態・セル値・名前付きスタイル・フォーカス枠・キー割り当て・セル位置）</summary>
''' <remarks>シート・スプレッドは C# の画面から ref で渡されるため ByRef で受ける。</remarks>
Public Module SpdComm

    ''' <summary>セル状態（1 の位＝入力可、2 の位＝Enter で止まる）</summary>
    <Flags>
    Public Enum genmCellState
        ''' <summary>
        ''' The bits are read separately by SetState, so a value with only bit 2 set (locked but
        ''' stopping on Enter) also works; SpdComm2.AddNewRow builds that value by combining bits
        ''' and casting it to this enum.
        ''' </summary>
        UnEditable_Skip = 0
        Editable_Skip = 1
        Editable_NoSkip = 3
    End Enum

    ''' <summary>削除行の背景色</summary>
    Public ReadOnly spdDeathRowBackColor As Color = Color.FromArgb(192, 192, 192)
    ''' <summary>入力可セルの背景色</summary>
    Private ReadOnly spdEditableBackColor As Color = Color.White
    ''' <summary>フォーカス枠の色と太さ</summary>
    Private ReadOnly spdFocusColor As Color = Color.Blue
    ''' <summary>
    ''' Used only together with spdFocusColor by SetFocusIndicator, as the width of the solid frame
    ''' around the active cell.
    ''' </summary>
    Private Const spdFocusThickness As Integer = 2

#Region "セル状態"

    ''' <summary>セル範囲（行・列とも両端を含む）の入力可否と Enter 時の停止を設定し、背景色を状態に合わせる</summary>
    Public Sub SetCellState(ByRef PI_Sheet As SheetView, ByVal PI_Row1 As Integer, ByVal PI_Col1 As Integer,
                            ByVal PI_Row2 As Integer, ByVal PI_Col2 As Integer, ByVal PI_State As genmCellState)
        ' Both overloads call SetState; the single-cell overload passes the same cell as both
        ' corners of the range.
        SetState(PI_Sheet, PI_Row1, PI_Col1, PI_Row2, PI_Col2, PI_State, True)
    End Sub

    ''' <summary>1 セルの入力可否と Enter 時の停止を設定し、背景色を状態に合わせる</summary>
    Public Sub SetCellState(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_State As genmCellState)
        SetState(PI_Sheet, PI_Row, PI_Col, PI_Row, PI_Col, PI_State, True)
    End Sub

    ''' <summary>SetCellState と同じ。ただし背景色は変えない</summary>
    Public Sub SetCellState_NoColor(ByRef PI_Sheet As SheetView, ByVal PI_Row1 As Integer, ByVal PI_Col1 As Integer,
                                    ByVal PI_Row2 As Integer, ByVal PI_Col2 As Integer, ByVal PI_State As genmCellState)
        SetState(PI_Sheet, PI_Row1, PI_Col1, PI_Row2, PI_Col2, PI_State, False)
    End Sub

    ''' <summary>
    ''' Decoding by bit: Editable_NoSkip (3) gives Locked False and TabStop True, Editable_Skip (1)
    ''' gives Locked False and TabStop False, and UnEditable_Skip (0) gives Locked True and TabStop
    ''' False. TabStop is the flag SubSearchNextCell checks when moving on Enter.
    ''' </summary>
    Private Sub SetState(ByVal sheet As SheetView, ByVal row1 As Integer, ByVal col1 As Integer,
                         ByVal row2 As Integer, ByVal col2 As Integer, ByVal state As genmCellState, ByVal withColor As Boolean)
        Dim editable As Boolean = (state And 1) <> 0
        Dim noSkip As Boolean = (state And 2) <> 0
        ' The four-index Cells call addresses the whole block, so each property below is applied
        ' to every cell from (row1, col1) to (row2, col2).
        With sheet.Cells(row1, col1, row2, col2)
            .Locked = Not editable
            .TabStop = noSkip
            ' When withColor is False, the cells keep whatever back color they already have, so a
            ' color set earlier for a row survives a state change.
            If withColor Then .BackColor = If(editable, spdEditableBackColor, CtlDef.lockedBackColor)
        End With
    End Sub

    ''' <summary>1 セルの入力可否だけを設定し、背景色を合わせる（Enter 時の停止は変えない）</summary>
    Public Sub SetCellState_Editable(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_Editable As Boolean)
        ' Unlike SetState, this leaves TabStop untouched: a cell set to Editable_Skip earlier
        ' keeps being passed over on Enter after it is unlocked here.
        With PI_Sheet.Cells(PI_Row, PI_Col)
            .Locked = Not PI_Editable
            .BackColor = If(PI_Editable, spdEditableBackColor, CtlDef.lockedBackColor)
        End With
    End Sub

    ''' <summary>セルが入力可（ロックされていない）か</summary>
    Public Function GetCellState_Editable(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Boolean
        Return Not PI_Sheet.Cells(PI_Row, PI_Col).Locked
    End Function

    ''' <summary>
    ''' Enter で移る先のセル：現在セルの右、行末なら次の行の先頭から探し、表示されていて入力可で
    ''' Enter で止まる最初のセル。見つからなければ現在セルのまま。
    ''' </summary>
    Public Sub SubSearchNextCell(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                 ByRef PO_Row As Integer, ByRef PO_Col As Integer)
        ' The outputs start at the current cell, so when the search finds nothing, the caller gets
        ' the cell it started from.
        PO_Row = PI_Row
        PO_Col = PI_Col
        With PI_Sheet
            Dim c As Integer = PI_Col + 1
            For r As Integer = PI_Row To .RowCount - 1
                ' Hidden rows and hidden columns are skipped without checking their cells.
                If .Rows(r).Visible Then
                    Do While c < .ColumnCount
                        If .Columns(c).Visible Then
                            With .Cells(r, c)
                                ' A cell qualifies only if it both stops on Enter and is unlocked.
                                ' The scan never wraps back to row 0, so from the last stopping
                                ' cell the outputs stay at the current cell.
                                If .TabStop AndAlso Not .Locked Then
                                    PO_Row = r
                                    PO_Col = c
                                    Exit Sub
                                End If
                            End With
                        End If
                        c += 1
                    Loop
                End If
                c = 0
            Next
        End With
    End Sub

#End Region

#Region "セル値"

    ''' <summary>文字列をセット。PO_Updated は値が変わったとき True</summary>
    Public Sub SetCellValue_String(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                   ByVal PI_Value As String, Optional ByRef PO_Updated As Boolean = False)
        ' Nothing is treated as an empty string, so it matches GetCellValue_String, which reads a
        ' blank cell as "". This avoids rewriting a blank cell and reporting it as changed.
        Dim newValue As String = If(PI_Value, "")
        PO_Updated = (GetCellValue_String(PI_Sheet, PI_Row, PI_Col) <> newValue)
        If PO_Updated Then PI_Sheet.Cells(PI_Row, PI_Col).Value = newValue
    End Sub

    ''' <summary>数値をセット。PO_Updated は値が変わったとき True</summary>
    Public Sub SetCellValue_Decimal(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                    ByVal PI_Value As Decimal, Optional ByRef PO_Updated As Boolean = False)
        Dim cell As Cell = PI_Sheet.Cells(PI_Row, PI_Col)
        ' A blank cell always counts as updated, even for a value of 0. GetCellValue_Decimal reads
        ' a blank as 0, so comparing values alone would leave the cell empty; with this rule, a
        ' blank cell given 0 ends up holding 0.
        PO_Updated = IsBlank(cell.Value) OrElse GetCellValue_Decimal(PI_Sheet, PI_Row, PI_Col) <> PI_Value
        If PO_Updated Then cell.Value = PI_Value
    End Sub

    ''' <summary>整数をセット。PO_Updated は値が変わったとき True</summary>
    Public Sub SetCellValue_Integer(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                    ByVal PI_Value As Integer, Optional ByRef PO_Updated As Boolean = False)
        Dim cell As Cell = PI_Sheet.Cells(PI_Row, PI_Col)
        ' The comparison goes through GetCellValue_Integer, which rounds the stored decimal with
        ' CInt; as with Decimal, a blank cell is always written.
        PO_Updated = IsBlank(cell.Value) OrElse GetCellValue_Integer(PI_Sheet, PI_Row, PI_Col) <> PI_Value
        If PO_Updated Then cell.Value = PI_Value
    End Sub

    ''' <summary>真偽値（チェックボックス）をセット。PO_Updated は値が変わったとき True</summary>
    Public Sub SetCellValue_Boolean(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                    ByVal PI_Value As Boolean, Optional ByRef PO_Updated As Boolean = False)
        Dim cell As Cell = PI_Sheet.Cells(PI_Row, PI_Col)
        ' A blank cell reads as False, so without the IsBlank check, setting False on a blank cell
        ' would leave the checkbox value empty.
        PO_Updated = IsBlank(cell.Value) OrElse GetCellValue_Boolean(PI_Sheet, PI_Row, PI_Col) <> PI_Value
        If PO_Updated Then cell.Value = PI_Value
    End Sub

    ''' <summary>日付（yyyyMMdd、空文字で空欄）をセット。PO_Updated は値が変わったとき True</summary>
    Public Sub SetCellValue_Date(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                 ByVal PI_Value As String, Optional ByRef PO_Updated As Boolean = False)
        ' Trimming and removing slashes turn a value in yyyy/MM/dd form into yyyyMMdd, the same
        ' form GetCellValue_Date returns, so the two can be compared directly.
        Dim ymd As String = If(PI_Value, "").Trim().Replace("/", "")
        PO_Updated = (GetCellValue_Date(PI_Sheet, PI_Row, PI_Col) <> ymd)
        If Not PO_Updated Then Exit Sub
        If ymd = "" Then
            PI_Sheet.Cells(PI_Row, PI_Col).Value = Nothing
        Else
            ' The cell receives a Date, not the string. ParseExact throws a FormatException for
            ' text that is not a valid yyyyMMdd date, and that exception reaches the caller.
            PI_Sheet.Cells(PI_Row, PI_Col).Value = Date.ParseExact(ymd, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        End If
    End Sub

    ''' <summary>セル値を文字列で返す（空欄は空文字）</summary>
    Public Function GetCellValue_String(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As String
        Dim value As Object = PI_Sheet.Cells(PI_Row, PI_Col).Value
        If IsBlank(value) Then Return ""
        ' CStr turns a Date or a number stored in the cell into text in the current culture's
        ' format.
        Return CStr(value)
    End Function

    ''' <summary>セル値を数値で返す（空欄・数値でない値は 0）</summary>
    Public Function GetCellValue_Decimal(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Decimal
        Dim value As Object = PI_Sheet.Cells(PI_Row, PI_Col).Value
        ' Booleans are excluded because IsNumeric(True) is True in Visual Basic and CDec(True) is
        ' -1. Because of this check, a checkbox cell reads as 0 here.
        If IsBlank(value) OrElse TypeOf value Is Boolean OrElse Not IsNumeric(value) Then Return 0D
        Return CDec(value)
    End Function

    ''' <summary>セル値を整数で返す（空欄・数値でない値は 0）</summary>
    Public Function GetCellValue_Integer(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Integer
        ' CInt rounds to the nearest integer and sends halves to the even neighbour: 2.5 gives 2
        ' and 3.5 gives 4. Values outside the Integer range throw an OverflowException.
        Return CInt(GetCellValue_Decimal(PI_Sheet, PI_Row, PI_Col))
    End Function

    ''' <summary>セル値を真偽値で返す（空欄は False）</summary>
    Public Function GetCellValue_Boolean(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Boolean
        Dim value As Object = PI_Sheet.Cells(PI_Row, PI_Col).Value
        If IsBlank(value) Then Return False
        ' The checks run in order. A Boolean is returned as is, any nonzero number (including the
        ' text "1") gives True, and other text is True only if Boolean.TryParse reads it as True,
        ' so "yes" gives False.
        If TypeOf value Is Boolean Then Return CBool(value)
        If IsNumeric(value) Then Return CDec(value) <> 0D
        Dim b As Boolean
        Return Boolean.TryParse(CStr(value), b) AndAlso b
    End Function

    ''' <summary>セル値を日付文字列 yyyyMMdd で返す（空欄・日付でない値は空文字）</summary>
    Public Function GetCellValue_Date(ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As String
        Dim value As Object = PI_Sheet.Cells(PI_Row, PI_Col).Value
        If IsBlank(value) Then Return ""
        ' Only a string cell goes past this point.
        If TypeOf value Is Date Then Return CDate(value).ToString("yyyyMMdd")
        Dim s As String = CStr(value).Trim().Replace("/", "")
        Dim d As Date
        If Date.TryParseExact(s, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return s
        If Date.TryParse(CStr(value), d) Then Return d.ToString("yyyyMMdd")
        Return ""
    End Function

    Private Function IsBlank(ByVal value As Object) As Boolean
        ' A string made only of spaces is not blank here, so such a cell is not treated as empty
        ' by the setters or getters.
        Return value Is Nothing OrElse TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso CStr(value) = "")
    End Function

#End Region

#Region "名前付きスタイル"

    ''' <summary>文字列セルのスタイルを登録する。戻り値 0=正常（エラー時は PO_ErrMsg にメッセージ）</summary>
    Public Function AddNamedStyle_Text(ByRef PI_Spread As FpSpread, ByVal PI_StyleName As String, ByRef PO_ErrMsg As String,
                                       Optional ByVal PI_MaxLength As Integer = 255, Optional ByVal PI_Locked As Boolean = True,
                                       Optional ByVal PI_HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left,
                                       Optional ByVal PI_VAlign As CellVerticalAlignment = CellVerticalAlignment.Center) As Integer
        Dim ct As New TextCellType()
        ' MaxLength limits how many characters can be typed into a cell that uses this style; the
        ' default is 255.
        ct.MaxLength = PI_MaxLength
        Return AddStyle(PI_Spread, PI_StyleName, ct, PI_Locked, PI_HAlign, PI_VAlign, PO_ErrMsg)
    End Function

    ''' <summary>
    ''' 数値セルのスタイルを登録する（小数桁・範囲・桁区切り・ゼロ表示・負数赤・先頭ゼロ）。
    ''' PI_ShowZero が False のとき値 0 は空白で表示する。戻り値 0=正常
    ''' </summary>
    Public Function AddNamedStyle_Currency(ByRef PI_Spread As FpSpread, ByVal PI_StyleName As String, ByVal PI_DecimalPlaces As Integer,
                                           ByVal PI_Min As Double, ByVal PI_Max As Double, ByVal PI_ShowSeparator As Boolean,
                                           ByRef PO_ErrMsg As String,
                                           Optional ByVal PI_ShowZero As Boolean = True, Optional ByVal PI_Locked As Boolean = True,
                                           Optional ByVal PI_NegativeRed As Boolean = True,
                                           Optional ByVal PI_HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Right,
                                           Optional ByVal PI_VAlign As CellVerticalAlignment = CellVerticalAlignment.Center,
                                           Optional ByVal PI_LeadingZero As LeadingZero = LeadingZero.Yes) As Integer
        ' Both choices are CurrencyCellType, so the settings below apply either way; only the
        ' zero-value display differs.
        Dim ct As CurrencyCellType = If(PI_ShowZero, New CurrencyCellType(), New ZeroBlankCurrencyCellType())
        ct.DecimalPlaces = PI_DecimalPlaces
        ct.MinimumValue = PI_Min
        ct.MaximumValue = PI_Max
        ct.ShowSeparator = PI_ShowSeparator
        ' The separator is fixed to a comma and the currency symbol is hidden, so cells show plain
        ' grouped numbers no matter what the culture uses.
        ct.Separator = ","
        ct.ShowCurrencySymbol = False
        ct.NegativeRed = PI_NegativeRed
        ct.LeadingZero = PI_LeadingZero
        Return AddStyle(PI_Spread, PI_StyleName, ct, PI_Locked, PI_HAlign, PI_VAlign, PO_ErrMsg)
    End Function

    ''' <summary>日付セルのスタイルを登録する。戻り値 0=正常</summary>
    Public Function AddNamedStyle_DateTime(ByRef PI_Spread As FpSpread, ByVal PI_StyleName As String, ByRef PO_ErrMsg As String,
                                           Optional ByVal PI_Format As DateTimeFormat = DateTimeFormat.ShortDate,
                                           Optional ByVal PI_Locked As Boolean = True,
                                           Optional ByVal PI_HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center,
                                           Optional ByVal PI_VAlign As CellVerticalAlignment = CellVerticalAlignment.Center) As Integer
        Dim ct As New DateTimeCellType()
        ct.DateTimeFormat = PI_Format
        Return AddStyle(PI_Spread, PI_StyleName, ct, PI_Locked, PI_HAlign, PI_VAlign, PO_ErrMsg)
    End Function

    ''' <summary>チェックボックスセルのスタイルを登録する。戻り値 0=正常</summary>
    Public Function AddNamedStyle_CheckBox(ByRef PI_Spread As FpSpread, ByVal PI_StyleName As String, ByRef PO_ErrMsg As String,
                                           Optional ByVal PI_Locked As Boolean = False,
                                           Optional ByVal PI_HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center,
                                           Optional ByVal PI_VAlign As CellVerticalAlignment = CellVerticalAlignment.Center) As Integer
        ' Unlike the other style builders, a checkbox style defaults to unlocked, so it can be
        ' clicked without a later state change.
        Return AddStyle(PI_Spread, PI_StyleName, New CheckBoxCellType(), PI_Locked, PI_HAlign, PI_VAlign, PO_ErrMsg)
    End Function

    ''' <summary>名前付きスタイルを登録する（同じ名前があれば置き換える）</summary>
    Private Function AddStyle(ByVal spread As FpSpread, ByVal name As String, ByVal ct As BaseCellType, ByVal locked As Boolean,
                              ByVal hAlign As CellHorizontalAlignment, ByVal vAlign As CellVerticalAlignment, ByRef errMsg As String) As Integer
        ' errMsg is cleared first, so a caller that reads it after a successful call sees an empty
        ' string.
        errMsg = ""
        Try
            Dim style As New NamedStyle(name)
            style.CellType = ct
            style.Locked = locked
            style.HorizontalAlignment = hAlign
            style.VerticalAlignment = vAlign
            ' An existing style with the same name is removed before the new one is added, so
            ' registering a name again replaces the earlier definition.
            Dim old As NamedStyle = spread.NamedStyles.Find(name)
            If old IsNot Nothing Then spread.NamedStyles.Remove(old)
            spread.NamedStyles.Add(style)
            Return 0
        Catch ex As Exception
            errMsg = "スタイル「" & name & "」を登録できませんでした。" & vbCrLf & ex.Message
            ' -1 means failure and 0 means success; the message carries the exception text for
            ' display.
            Return -1
        End Try
    End Function

    ''' <summary>値 0 を空白で表示する数値セル</summary>
    <Serializable>
    Private Class ZeroBlankCurrencyCellType
        Inherits CurrencyCellType

        Public Overrides Function Format(ByVal value As Object) As String
            ' Any value that reads as numeric zero, including "0" or 0.00, is shown as an empty
            ' string. Booleans are excluded because IsNumeric accepts them. Other values, such as
            ' 5, use the base currency formatting.
            If value IsNot Nothing AndAlso Not TypeOf value Is DBNull AndAlso Not TypeOf value Is Boolean AndAlso
               IsNumeric(value) AndAlso CDec(value) = 0D Then Return ""
            Return MyBase.Format(value)
        End Function
    End Class

#End Region

#Region "スプレッド全体"

    ''' <summary>アクティブセルにフォーカス枠（実線）を表示する</summary>
    Public Sub SetFocusIndicator(ByRef PI_Spread As FpSpread)
        PI_Spread.FocusRenderer = New SolidFocusIndicatorRenderer(spdFocusColor, spdFocusThickness)
    End Sub

    ''' <summary>キー割り当てを変更する：Enter で次のセル、Shift+Enter で前のセルへ（編集中も同じ）</summary>
    Public Sub ChangeInputmap(ByRef PI_Spread As FpSpread)
        ' Both input maps are changed. WhenFocused applies while the sheet itself has focus, and
        ' WhenAncestorOfFocused applies while a cell editor inside the spread has focus, which is
        ' why Enter still moves during editing.
        For Each mode As InputMapMode In {InputMapMode.WhenFocused, InputMapMode.WhenAncestorOfFocused}
            With PI_Spread.GetInputMap(mode)
                .Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextColumnWrap)
                .Put(New Keystroke(Keys.Enter, Keys.Shift), SpreadActions.MoveToPreviousColumnWrap)
            End With
        Next
    End Sub

    ''' <summary>
    ''' セルの表示位置を、スプレッドの親コントロール上の座標で返す（エディタを重ねるため）。
    ''' セルが見えていないときは Rectangle.Empty。
    ''' </summary>
    Public Function GetCellRectangle(ByRef PI_Spread As FpSpread, ByRef PI_Sheet As SheetView, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Rectangle
        ' Passing 0, 0 asks for the cell's rectangle in the first row viewport and first column
        ' viewport, relative to the spread control. Adding the spread's Left and Top converts it
        ' to coordinates in the parent control.
        Dim rect As Rectangle = PI_Spread.GetCellRectangle(0, 0, PI_Row, PI_Col)
        If rect.IsEmpty Then Return Rectangle.Empty
        rect.Offset(PI_Spread.Left, PI_Spread.Top)
        Return rect
    End Function

    ''' <summary>スプレッド内で重ならないシート名を返す（重なるときは「名前(n)」）</summary>
    Public Function CheckSameSheetNm(ByRef PI_Spread As FpSpread, ByVal PI_SheetName As String, ByVal PI_AddNo As Boolean, ByVal PI_No As Integer) As String
        ' The suffix grows by recursion. Called with PI_AddNo False and PI_No 0 when sheets "A"
        ' and "A(1)" exist, "A" is taken, then "A(1)" is taken, and "A(2)" is returned. The first
        ' suffix tried is PI_No + 1.
        Dim name As String = If(PI_AddNo, PI_SheetName & "(" & PI_No & ")", PI_SheetName)
        For Each sheet As SheetView In PI_Spread.Sheets
            If sheet.SheetName = name Then Return CheckSameSheetNm(PI_Spread, PI_SheetName, True, PI_No + 1)
        Next
        Return name
    End Function

#End Region

End Module
