// Stand-in for FarPoint Spread (FarPoint.Win.Spread.Model): cell ranges and the selection of a sheet.
using System;
using System.Collections.Generic;

namespace FarPoint.Win.Spread.Model
{
    public enum ReferenceStyle { A1 = 0, R1C1 = 1 }
    public enum SelectionPolicy { Single = 0, Range = 1, MultiRange = 2 }
    public enum SelectionUnit { Cell = 0, Row = 1, Column = 2 }

    /// <summary>A block of cells: first row and column and the counts (-1 for a whole column or row).</summary>
    [Serializable]
    public sealed class CellRange
    {
        public readonly int Row, Column, RowCount, ColumnCount;

        public CellRange(int row, int column, int rowCount, int columnCount)
        {
            Row = row; Column = column; RowCount = rowCount; ColumnCount = columnCount;
        }

        internal bool Contains(int r, int c) =>
            (Row < 0 || (r >= Row && r < Row + RowCount)) && (Column < 0 || (c >= Column && c < Column + ColumnCount));

        public override string ToString() => $"CellRange({Row}, {Column}, {RowCount}, {ColumnCount})";
    }

    /// <summary>The selection of one sheet (Models.Selection).</summary>
    public sealed class SheetSelectionModel
    {
        readonly SheetView sheet;
        internal SheetSelectionModel(SheetView sheet) { this.sheet = sheet; }

        public SelectionPolicy SelectionPolicy
        {
            get => sheet.Model.SelectionPolicy;
            set => sheet.Model.SelectionPolicy = value;
        }

        public SelectionUnit SelectionUnit
        {
            get => sheet.Model.SelectionUnit;
            set => sheet.Model.SelectionUnit = value;
        }

        public void ClearSelection() => sheet.ClearSelection();
        public void AddSelection(int row, int column, int rowCount, int columnCount) => sheet.AddSelection(row, column, rowCount, columnCount);
    }

    /// <summary>The models of a sheet.</summary>
    public sealed class SheetModels
    {
        internal SheetModels(SheetView sheet) { Selection = new SheetSelectionModel(sheet); }
        public SheetSelectionModel Selection { get; }
    }
}
