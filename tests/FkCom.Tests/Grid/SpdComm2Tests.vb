Imports System.Threading
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports NUnit.Framework

''' <summary>
''' SpdComm2：2 段の明細（列 0 は 2 段結合の削除チェック、上段にコード・数量、下段に名称（2 列結合）・金額、
''' 列 4 は非表示項目）の項目位置・次のセル・新しい明細。
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class SpdComm2Tests

    Private m_Form As Form
    Private m_Spd As FpSpread
    Private m_Sheet As SheetView
    Private m_Info As SpdComm2.gtypSpdInfo
    ''' <summary>
    ''' Indexes into m_Info.Fld, not sheet columns. F_CD and F_NM share column 1 on different lines
    ''' of the row pair.
    ''' </summary>
    Private Const F_CHK As Integer = 0, F_CD As Integer = 1, F_SUR As Integer = 2, F_NM As Integer = 3, F_KIN As Integer = 4, F_SEQ As Integer = 5

    <SetUp>
    Public Sub SetUp()
        m_Form = New Form()
        ' The sheet starts with no rows. The two AddNewRow calls in SetUp create all four rows.
        m_Spd = New FpSpread() With {.Size = New Size(400, 300)}
        m_Sheet = New SheetView() With {.RowCount = 0, .ColumnCount = 5}
        m_Spd.Sheets.Add(m_Sheet)
        m_Form.Controls.Add(m_Spd)
        Dim msg As String = ""
        ' Each named style is registered before any field names it, so AddNewRow can apply it to
        ' new cells.
        SpdComm.AddNamedStyle_CheckBox(m_Spd, "CHK", msg)
        SpdComm.AddNamedStyle_Text(m_Spd, "TXT", msg)
        SpdComm.AddNamedStyle_Currency(m_Spd, "KIN", 0, -999999.0, 999999.0, True, msg)

        ' Each detail takes two sheet rows. Six fields exist and five are shown. Four of the five
        ' columns are shown, because column 4 holds only the hidden F_SEQ.
        With m_Info
            .DanSuu = 2
            .FldCnt_All = 6
            .FldCnt_Dsp = 5
            .ColCnt_Dsp = 4
            .ColCnt_All = 5
            .BlankCellStyleNm = "TXT"
            .BlankCellValue = ""
            ' Every field first defaults to a blank, editable TXT cell. The lines below override
            ' only what differs.
            ReDim .Fld(.FldCnt_All - 1)
            For i As Integer = 0 To .FldCnt_All - 1
                .Fld(i).Initialize()
                .Fld(i).CellStyleNm = "TXT"
                .Fld(i).ValueAsNewRow = ""
                .Fld(i).CanEditAsNewRow = True
            Next
            ' The check box spans both rows of a detail and is skipped by Enter. A new row starts
            ' it at False.
            .Fld(F_CHK).Retu = 0 : .Fld(F_CHK).RowSpan = 2 : .Fld(F_CHK).IsSkip = True : .Fld(F_CHK).CellStyleNm = "CHK" : .Fld(F_CHK).ValueAsNewRow = False
            .Fld(F_CD).Retu = 1
            .Fld(F_SUR).Retu = 2 : .Fld(F_SUR).CellStyleNm = "KIN" : .Fld(F_SUR).ValueAsNewRow = 0D
            ' The name sits in the lower row at column 1 and spans columns 1 and 2. It is locked
            ' on a new row.
            .Fld(F_NM).Retu = 1 : .Fld(F_NM).Dan = 1 : .Fld(F_NM).ColSpan = 2 : .Fld(F_NM).CanEditAsNewRow = False
            .Fld(F_KIN).Retu = 3 : .Fld(F_KIN).Dan = 1 : .Fld(F_KIN).CellStyleNm = "KIN" : .Fld(F_KIN).ValueAsNewRow = 0D
            ' F_SEQ is not displayed and is skipped. It still has a column and a new-row value of
            ' 0.
            .Fld(F_SEQ).Retu = 4 : .Fld(F_SEQ).IsDisp = False : .Fld(F_SEQ).IsSkip = True : .Fld(F_SEQ).CanEditAsNewRow = False
            .Fld(F_SEQ).ValueAsNewRow = 0
        End With
        ' Each call adds one two-row detail at the given row, so the details take rows 0–1 and 2–3
        ' and RowCount becomes 4. The top border type and the "*" row-header mark go on the row
        ' where the detail starts.
        SpdComm2.AddNewRow(m_Info, m_Sheet, 0, SpdComm2.cellBorderType.Meisai_Top, "*")
        SpdComm2.AddNewRow(m_Info, m_Sheet, 2, SpdComm2.cellBorderType.Meisai_Top, "*")
        ' Hides column 4 on the sheet itself. The next-cell searches then pass it by.
        m_Sheet.Columns(4).Visible = False
    End Sub

    <TearDown>
    Public Sub TearDown()
        m_Form.Dispose()
    End Sub

    <Test>
    Public Sub NewRowTakesStylesValuesSpansAndStatesFromTheFields()
        ' Checks the second detail, rows 2 and 3. It inherited span, style, value, editability,
        ' skip and header mark from the field settings.
        Assert.That(m_Sheet.RowCount, [Is].EqualTo(4))
        Assert.That(m_Sheet.Cells(2, 0).RowSpan, [Is].EqualTo(2))
        Assert.That(m_Sheet.Cells(3, 1).ColumnSpan, [Is].EqualTo(2))
        Assert.That(m_Sheet.Cells(2, 2).StyleName, [Is].EqualTo("KIN"))
        Assert.That(m_Sheet.Cells(2, 2).Value, [Is].EqualTo(0D))
        Assert.That(m_Sheet.Cells(2, 0).Value, [Is].EqualTo(False))
        Assert.That(SpdComm.GetCellState_Editable(m_Sheet, 2, 1), [Is].True)
        Assert.That(SpdComm.GetCellState_Editable(m_Sheet, 3, 1), [Is].False, "name: not editable on a new row")
        Assert.That(SpdComm.GetCellState_Editable(m_Sheet, 2, 4), [Is].False, "hidden field")
        Assert.That(m_Sheet.Cells(2, 0).TabStop, [Is].False, "the check box is skipped")
        Assert.That(m_Sheet.RowHeader.Cells(2, 0).Value, [Is].EqualTo("*"))
        Assert.That(m_Sheet.Cells(2, 1).Border.Top, [Is].Not.Null)
    End Sub

    <Test>
    Public Sub EachNewRowHasItsOwnCellTypeSoDecimalsCanDifferByLine()
        ' Only row 3's cell type gets two decimals. If new rows shared one CellType object, row 1
        ' would also show "5.00".
        CType(m_Sheet.Cells(3, 3).CellType, CurrencyCellType).DecimalPlaces = 2
        m_Sheet.Cells(1, 3).Value = 5D
        m_Sheet.Cells(3, 3).Value = 5D
        Assert.That(m_Sheet.Cells(1, 3).Text, [Is].EqualTo("5"))
        Assert.That(m_Sheet.Cells(3, 3).Text, [Is].EqualTo("5.00"))
    End Sub

    ''' <summary>
    ''' GetSpdFldIdx maps a cell to its field and to the top row of its detail. Row 1, column 0 lies
    ''' inside the check box's row span, so it gives F_CHK with top 0. Row 3, column 2 lies inside
    ''' F_NM's column span, so it gives F_NM with top 2.
    ''' </summary>
    <TestCase(0, 0, F_CHK, 0)>
    <TestCase(1, 0, F_CHK, 0)>
    <TestCase(3, 2, F_NM, 2)>
    <TestCase(3, 3, F_KIN, 2)>
    <TestCase(2, 4, F_SEQ, 2)>
    Public Sub FieldIndexAndLineTopOfACell(ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_Fld As Integer, ByVal PI_Top As Integer)
        ' Preset to -9 so an output left unwritten fails the assertions.
        Dim fld As Integer = -9, top As Integer = -9
        SpdComm2.GetSpdFldIdx(m_Info, PI_Row, PI_Col, fld, top)
        Assert.That(fld, [Is].EqualTo(PI_Fld))
        Assert.That(top, [Is].EqualTo(PI_Top))
    End Sub

    <Test>
    Public Sub NextEditableCellSkipsSkippedLockedAndHiddenFieldsIntoTheNextLine()
        Dim r, c As Integer
        ' From F_CD the next editable, non-skipped cell in the same row is F_SUR.
        SpdComm2.SearchNextCell(m_Info, m_Sheet, 0, 1, SpdComm2.SearchDirection.NextEditableNoSkip, r, c)
        Assert.That(New Point(c, r), [Is].EqualTo(New Point(2, 0)))
        ' From F_SUR the upper row has nothing more shown. In the lower row, the name is locked,
        ' so the search lands on F_KIN.
        SpdComm2.SearchNextCell(m_Info, m_Sheet, 0, 2, SpdComm2.SearchDirection.NextEditableNoSkip, r, c)
        Assert.That(New Point(c, r), [Is].EqualTo(New Point(3, 1)), "past the locked name in the lower row")
        ' Column 4 is hidden and F_SEQ is skipped, so the search moves to the next detail. Its
        ' check box is skipped too, which leaves F_CD at row 2.
        SpdComm2.SearchNextCell(m_Info, m_Sheet, 1, 3, SpdComm2.SearchDirection.NextEditableNoSkip, r, c)
        Assert.That(New Point(c, r), [Is].EqualTo(New Point(1, 2)), "past the skipped check box of the next line")
        ' With no editable cell after it, the search returns the start cell.
        SpdComm2.SearchNextCell(m_Info, m_Sheet, 3, 3, SpdComm2.SearchDirection.NextEditableNoSkip, r, c)
        Assert.That(New Point(c, r), [Is].EqualTo(New Point(3, 3)), "the last cell stays")
    End Sub

    ''' <summary>
    ''' The arrows move to the neighbouring shown field even when it is locked or skipped. Down from
    ''' F_SUR and Left from F_KIN both land on F_NM's anchor at column 1. Up from row 2 reaches the
    ''' previous detail's lower row. Left from F_CD reaches the skipped check box. Right from F_SUR
    ''' stays put, because the upper row has no shown field past column 2.
    ''' </summary>
    <TestCase(SpdComm2.SearchDirection.Down, 0, 2, 1, 1)>
    <TestCase(SpdComm2.SearchDirection.Up, 2, 1, 1, 1)>
    <TestCase(SpdComm2.SearchDirection.Left, 1, 3, 1, 1)>
    <TestCase(SpdComm2.SearchDirection.Right, 0, 2, 0, 2)>
    <TestCase(SpdComm2.SearchDirection.Left, 2, 1, 2, 0)>
    Public Sub ArrowsGoToTheNeighbouringShownField(ByVal PI_Dir As SpdComm2.SearchDirection, ByVal PI_Row As Integer, ByVal PI_Col As Integer,
                                                   ByVal PI_NextRow As Integer, ByVal PI_NextCol As Integer)
        Dim r, c As Integer
        SpdComm2.SearchNextCell(m_Info, m_Sheet, PI_Row, PI_Col, PI_Dir, r, c)
        Assert.That(New Point(c, r), [Is].EqualTo(New Point(PI_NextCol, PI_NextRow)))
    End Sub

End Class
