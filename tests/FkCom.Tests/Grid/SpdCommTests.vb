Imports System.Threading
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports NUnit.Framework

''' <summary>SpdComm：セル状態・セル値・名前付きスタイル・セル位置（FarPoint の代替のスプレッドで）。</summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class SpdCommTests

    Private m_Form As Form
    Private m_Spd As FpSpread
    Private m_Sheet As SheetView

    <SetUp>
    Public Sub SetUp()
        ' The spread sits at (10, 20) inside the form. The cell-rectangle test adds these offsets.
        m_Form = New Form() With {.ClientSize = New Size(400, 200)}
        m_Spd = New FpSpread() With {.Location = New Point(10, 20), .Size = New Size(300, 150)}
        m_Sheet = New SheetView() With {.RowCount = 20, .ColumnCount = 6}
        m_Spd.Sheets.Add(m_Sheet)
        m_Form.Controls.Add(m_Spd)
    End Sub

    <TearDown>
    Public Sub TearDown()
        m_Form.Dispose()
    End Sub

    <Test>
    Public Sub SetCellStateLocksSkipsAndColoursTheWholeBlock()
        ' The four-argument ranges are inclusive row and column bounds. The inner block overwrites
        ' part of the outer one. The last call sets one cell.
        SpdComm.SetCellState(m_Sheet, 0, 0, 2, 5, SpdComm.genmCellState.Editable_NoSkip)
        SpdComm.SetCellState(m_Sheet, 1, 1, 2, 2, SpdComm.genmCellState.UnEditable_Skip)
        SpdComm.SetCellState(m_Sheet, 0, 4, SpdComm.genmCellState.Editable_Skip)

        Assert.That(SpdComm.GetCellState_Editable(m_Sheet, 0, 1), [Is].True)
        ' Editable cells turn white, and locked ones turn CtlDef.lockedBackColor.
        Assert.That(m_Sheet.Cells(0, 1).BackColor, [Is].EqualTo(Color.White))
        For Each rc In {New Point(1, 1), New Point(2, 1), New Point(1, 2), New Point(2, 2)}
            Assert.That(SpdComm.GetCellState_Editable(m_Sheet, rc.Y, rc.X), [Is].False)
            Assert.That(m_Sheet.Cells(rc.Y, rc.X).TabStop, [Is].False)
            Assert.That(m_Sheet.Cells(rc.Y, rc.X).BackColor, [Is].EqualTo(CtlDef.lockedBackColor))
        Next
        ' Column 3 lies outside the inner block, so it keeps the editable state of the outer call.
        Assert.That(m_Sheet.Cells(2, 3).Locked, [Is].False, "the block ends at row 2, column 2")
        Assert.That(m_Sheet.Cells(0, 4).Locked, [Is].False)
        ' Editable_Skip leaves the cell unlocked but takes it out of the tab order.
        Assert.That(m_Sheet.Cells(0, 4).TabStop, [Is].False)
    End Sub

    ''' <summary>状態はビットで読む：D06_005 は CInt(Boolean) から -1（入力可・止まる）、-2（入力不可・止まる）、0 を作る。</summary>
    <TestCase(-1, True, True)>
    <TestCase(-2, False, True)>
    <TestCase(0, False, False)>
    Public Sub SetCellStateReadsTheStateAsBits(ByVal PI_State As Integer, ByVal PI_Editable As Boolean, ByVal PI_Stops As Boolean)
        ' The state is applied to rows 0–3 of column 0 and read at row 3, the inclusive end. The
        ' lowest bit decides editability: -1 has it and -2 lacks it. The stop bit is set in both
        ' -1 and -2 and clear in 0.
        SpdComm.SetCellState(m_Sheet, 0, 0, 3, 0, CType(PI_State, SpdComm.genmCellState))
        Assert.That(SpdComm.GetCellState_Editable(m_Sheet, 3, 0), [Is].EqualTo(PI_Editable))
        Assert.That(m_Sheet.Cells(3, 0).TabStop, [Is].EqualTo(PI_Stops))
    End Sub

    <Test>
    Public Sub NoColorAndEditableChangeOnlyWhatTheyName()
        ' SetCellState_NoColor locks the cell without touching the pink. SetCellState_Editable
        ' then unlocks it and recolours it white, but leaves TabStop alone.
        m_Sheet.Cells(0, 0).BackColor = Color.Pink
        SpdComm.SetCellState_NoColor(m_Sheet, 0, 0, 0, 0, SpdComm.genmCellState.UnEditable_Skip)
        Assert.That(m_Sheet.Cells(0, 0).Locked, [Is].True)
        Assert.That(m_Sheet.Cells(0, 0).BackColor, [Is].EqualTo(Color.Pink))

        SpdComm.SetCellState_Editable(m_Sheet, 0, 0, True)
        Assert.That(m_Sheet.Cells(0, 0).Locked, [Is].False)
        Assert.That(m_Sheet.Cells(0, 0).TabStop, [Is].False, "the skip flag stays")
        Assert.That(m_Sheet.Cells(0, 0).BackColor, [Is].EqualTo(Color.White))
    End Sub

    <Test>
    Public Sub EnterGoesToTheNextEditableStoppingShownCellAndStaysAtTheEnd()
        ' Locks and skips the whole 20 × 6 sheet, then opens single cells. The search therefore
        ' has exactly one target.
        SpdComm.SetCellState(m_Sheet, 0, 0, 19, 5, SpdComm.genmCellState.UnEditable_Skip)
        SpdComm.SetCellState(m_Sheet, 0, 1, SpdComm.genmCellState.Editable_NoSkip)
        SpdComm.SetCellState(m_Sheet, 0, 3, SpdComm.genmCellState.Editable_Skip)
        SpdComm.SetCellState(m_Sheet, 0, 4, SpdComm.genmCellState.Editable_NoSkip)
        m_Sheet.Columns(4).Visible = False
        SpdComm.SetCellState(m_Sheet, 1, 2, SpdComm.genmCellState.Editable_NoSkip)
        Dim r, c As Integer

        ' From (0,1) the search passes locked (0,2), skipped (0,3), editable but hidden (0,4) and
        ' locked (0,5). It then wraps to row 1 and stops at (1,2).
        SpdComm.SubSearchNextCell(m_Sheet, 0, 1, r, c)
        Assert.That(New Point(c, r), [Is].EqualTo(New Point(2, 1)), "skips the Skip cell, the hidden column and wraps to the next row")
        ' Nothing after (1,2) is editable, so the start cell comes back.
        SpdComm.SubSearchNextCell(m_Sheet, 1, 2, r, c)
        Assert.That(New Point(c, r), [Is].EqualTo(New Point(2, 1)), "nothing further: stays")
    End Sub

    <Test>
    Public Sub SetCellValueTellsWhetherTheValueChanged()
        Dim updated As Boolean
        ' updated is True only when the stored value differs. Writing the same string again
        ' reports False.
        SpdComm.SetCellValue_String(m_Sheet, 0, 0, "A01", updated)
        Assert.That(updated, [Is].True)
        SpdComm.SetCellValue_String(m_Sheet, 0, 0, "A01", updated)
        Assert.That(updated, [Is].False)

        ' A blank cell is not the same as 0, so writing 0 into it counts as a change.
        SpdComm.SetCellValue_Decimal(m_Sheet, 0, 1, 0D, updated)
        Assert.That(updated, [Is].True, "a blank cell becomes 0")
        SpdComm.SetCellValue_Decimal(m_Sheet, 0, 1, 1234.5D, updated)
        Assert.That(updated, [Is].True)
        Assert.That(SpdComm.GetCellValue_Decimal(m_Sheet, 0, 1), [Is].EqualTo(1234.5D))
        SpdComm.SetCellValue_Integer(m_Sheet, 0, 2, 7, updated)
        SpdComm.SetCellValue_Integer(m_Sheet, 0, 2, 7, updated)
        Assert.That(updated, [Is].False)

        ' The date goes in as an eight-digit string and is stored as a Date. It reads back as the
        ' same string. An empty string clears the cell, counts as a change and reads back as "".
        SpdComm.SetCellValue_Date(m_Sheet, 0, 3, "20240229", updated)
        Assert.That(m_Sheet.Cells(0, 3).Value, [Is].EqualTo(New Date(2024, 2, 29)))
        Assert.That(SpdComm.GetCellValue_Date(m_Sheet, 0, 3), [Is].EqualTo("20240229"))
        SpdComm.SetCellValue_Date(m_Sheet, 0, 3, "", updated)
        Assert.That(updated, [Is].True)
        Assert.That(SpdComm.GetCellValue_Date(m_Sheet, 0, 3), [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub BlankOrTextCellsReadAsZeroFalseAndEmpty()
        ' Text that is not a number reads as 0. Untouched cells read as 0, "" and False.
        m_Sheet.Cells(0, 0).Value = "abc"
        Assert.That(SpdComm.GetCellValue_Decimal(m_Sheet, 0, 0), [Is].EqualTo(0D))
        Assert.That(SpdComm.GetCellValue_Integer(m_Sheet, 1, 0), [Is].EqualTo(0))
        Assert.That(SpdComm.GetCellValue_String(m_Sheet, 1, 0), [Is].EqualTo(""))
        Assert.That(SpdComm.GetCellValue_Boolean(m_Sheet, 1, 0), [Is].False)
        m_Sheet.Cells(2, 0).Value = True
        Assert.That(SpdComm.GetCellValue_Boolean(m_Sheet, 2, 0), [Is].True)
    End Sub

    <Test>
    Public Sub NamedStylesFormatAndLockTheCellsThatNameThem()
        Dim msg As String = ""
        ' KIN shows thousands separators and no decimals. INT0 shows zero as blank and has no
        ' separator. TANKA has two decimals, and 12.345 is expected as "12.35".
        Assert.That(SpdComm.AddNamedStyle_Currency(m_Spd, "KIN", 0, -99999999999.0, 99999999999.0, True, msg, True, True, True,
                                                   CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes), [Is].EqualTo(0))
        Assert.That(SpdComm.AddNamedStyle_Currency(m_Spd, "INT0", 0, -999999999.0, 999999999.0, False, msg, False, True, True,
                                                   CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.No), [Is].EqualTo(0))
        Assert.That(SpdComm.AddNamedStyle_Currency(m_Spd, "TANKA", 2, -999999999.0, 999999999.0, True, msg), [Is].EqualTo(0))
        Assert.That(SpdComm.AddNamedStyle_CheckBox(m_Spd, "CHK", msg, False), [Is].EqualTo(0))
        Assert.That(SpdComm.AddNamedStyle_Text(m_Spd, "TXT", msg, 10), [Is].EqualTo(0))

        m_Sheet.Cells(0, 0).StyleName = "KIN"
        m_Sheet.Cells(0, 0).Value = 1234567D
        m_Sheet.Cells(0, 1).StyleName = "INT0"
        m_Sheet.Cells(0, 1).Value = 0
        m_Sheet.Cells(1, 1).StyleName = "INT0"
        m_Sheet.Cells(1, 1).Value = 12345
        m_Sheet.Cells(0, 2).StyleName = "TANKA"
        m_Sheet.Cells(0, 2).Value = 12.345D
        m_Sheet.Cells(0, 3).StyleName = "CHK"
        m_Sheet.Cells(0, 4).StyleName = "TXT"

        Assert.That(m_Sheet.Cells(0, 0).Text, [Is].EqualTo("1,234,567"))
        Assert.That(m_Sheet.Cells(0, 1).Text, [Is].EqualTo(""), "zero is hidden")
        Assert.That(m_Sheet.Cells(1, 1).Text, [Is].EqualTo("12345"), "no separator")
        Assert.That(m_Sheet.Cells(0, 2).Text, [Is].EqualTo("12.35"))
        ' The numeric and text styles lock their cells, but the check box style leaves them
        ' editable.
        Assert.That(m_Sheet.Cells(0, 0).Locked, [Is].True, "the numeric and text styles lock their cells")
        Assert.That(m_Sheet.Cells(0, 3).Locked, [Is].False, "the check box style does not")
        Assert.That(CType(m_Sheet.Cells(0, 4).CellType, TextCellType).MaxLength, [Is].EqualTo(10))

        ' Setting a state on the cell unlocks it even though its style locks it.
        SpdComm.SetCellState(m_Sheet, 0, 0, SpdComm.genmCellState.Editable_NoSkip)
        Assert.That(m_Sheet.Cells(0, 0).Locked, [Is].False, "the cell's own state wins over its style")

        ' Registering the name "KIN" again replaces the style. Cells that name it change at once,
        ' so the same value now shows one decimal.
        Assert.That(SpdComm.AddNamedStyle_Currency(m_Spd, "KIN", 1, 0, 9, True, msg), [Is].EqualTo(0), "a second registration replaces the first")
        Assert.That(m_Sheet.Cells(0, 0).Text, [Is].EqualTo("1,234,567.0"))
    End Sub

    <Test>
    Public Sub CellRectangleIsInTheParentsCoordinatesAndEmptyOutOfView()
        ' With headers and border off, a cell's rectangle is the spread's location plus the widths
        ' and heights of the cells before it.
        m_Sheet.RowHeader.Visible = False
        m_Sheet.ColumnHeader.Visible = False
        m_Spd.BorderStyle = BorderStyle.None
        m_Sheet.Columns(0).Width = 50
        m_Sheet.Rows.Default.Height = 20
        m_Form.Show()

        Dim rect As Rectangle = SpdComm.GetCellRectangle(m_Spd, m_Sheet, 1, 1)
        ' Row 1, column 1 starts at x = 10 + 50 (the width of column 0) and y = 20 + 20 (one row
        ' of 20). Its width is 60, column 1's unchanged width.
        Assert.That(rect, [Is].EqualTo(New Rectangle(10 + 50, 20 + 20, 60, 20)))
        ' Rows of 20 in a 150-high control show about seven rows, so row 19 is out of view and
        ' gives Rectangle.Empty.
        Assert.That(SpdComm.GetCellRectangle(m_Spd, m_Sheet, 19, 1), [Is].EqualTo(Rectangle.Empty))

        ' Scrolling makes row 10 the first row shown. Row 1 then gives Empty, and row 11, the
        ' second visible row, starts one row below the top.
        m_Spd.SetViewportTopRow(0, 10)
        Assert.That(SpdComm.GetCellRectangle(m_Spd, m_Sheet, 1, 1), [Is].EqualTo(Rectangle.Empty))
        Assert.That(SpdComm.GetCellRectangle(m_Spd, m_Sheet, 11, 1).Top, [Is].EqualTo(20 + 20))
    End Sub

    <Test>
    Public Sub SheetNamesAreMadeUnique()
        ' A free name comes back unchanged. A taken name gets "(1)", and if that is taken too,
        ' "(2)".
        m_Sheet.SheetName = "損益一覧表"
        Assert.That(SpdComm.CheckSameSheetNm(m_Spd, "集計", False, 0), [Is].EqualTo("集計"))
        Assert.That(SpdComm.CheckSameSheetNm(m_Spd, "損益一覧表", False, 0), [Is].EqualTo("損益一覧表(1)"))
        m_Spd.Sheets.Add(New SheetView("損益一覧表(1)"))
        Assert.That(SpdComm.CheckSameSheetNm(m_Spd, "損益一覧表", False, 0), [Is].EqualTo("損益一覧表(2)"))
    End Sub

End Class
