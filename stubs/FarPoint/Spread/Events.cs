// Stand-in for FarPoint Spread: the grid's events, their arguments and handler types.
using System;
using System.ComponentModel;
using System.Windows.Forms;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    public class CellClickEventArgs : EventArgs
    {
        public CellClickEventArgs(int row, int column, int x, int y, MouseButtons button, bool columnHeader, bool rowHeader)
        {
            Row = row; Column = column; X = x; Y = y; Button = button; ColumnHeader = columnHeader; RowHeader = rowHeader;
        }
        public int Row { get; }
        public int Column { get; }
        public int X { get; }
        public int Y { get; }
        public MouseButtons Button { get; }
        public bool ColumnHeader { get; }
        public bool RowHeader { get; }
        public bool Cancel { get; set; }
    }

    public class EnterCellEventArgs : EventArgs
    {
        public EnterCellEventArgs(int row, int column) { Row = row; Column = column; }
        public int Row { get; }
        public int Column { get; }
    }

    public class LeaveCellEventArgs : EventArgs
    {
        public LeaveCellEventArgs(int row, int column, int newRow, int newColumn)
        {
            Row = row; Column = column; NewRow = newRow; NewColumn = newColumn;
        }
        public int Row { get; }
        public int Column { get; }
        public int NewRow { get; }
        public int NewColumn { get; }
        /// <summary>Set to keep the active cell where it is.</summary>
        public bool Cancel { get; set; }
    }

    /// <summary>Arguments of ButtonClicked: the cell and its editing control (none for check box and button cells).</summary>
    public class EditorNotifyEventArgs : EventArgs
    {
        public EditorNotifyEventArgs(Control editingControl, int row, int column)
        {
            EditingControl = editingControl; Row = row; Column = column;
        }
        public Control EditingControl { get; }
        public int Row { get; }
        public int Column { get; }
    }

    public class TopChangeEventArgs : EventArgs
    {
        public TopChangeEventArgs(int oldTop, int newTop) { OldTop = oldTop; NewTop = newTop; }
        public int OldTop { get; }
        public int NewTop { get; }
    }

    public class LeftChangeEventArgs : EventArgs
    {
        public LeftChangeEventArgs(int oldLeft, int newLeft) { OldLeft = oldLeft; NewLeft = newLeft; }
        public int OldLeft { get; }
        public int NewLeft { get; }
    }

    /// <summary>A run of columns whose width changed.</summary>
    public sealed class ColumnWidthChangeExtents
    {
        public ColumnWidthChangeExtents(int firstColumn, int lastColumn) { FirstColumn = firstColumn; LastColumn = lastColumn; }
        public int FirstColumn { get; }
        public int LastColumn { get; }
    }

    public sealed class RowHeightChangeExtents
    {
        public RowHeightChangeExtents(int firstRow, int lastRow) { FirstRow = firstRow; LastRow = lastRow; }
        public int FirstRow { get; }
        public int LastRow { get; }
    }

    public class ColumnWidthChangedEventArgs : EventArgs
    {
        public ColumnWidthChangedEventArgs(ColumnWidthChangeExtents[] columnList) { ColumnList = columnList; }
        public ColumnWidthChangeExtents[] ColumnList { get; }
    }

    public class RowHeightChangedEventArgs : EventArgs
    {
        public RowHeightChangedEventArgs(RowHeightChangeExtents[] rowList) { RowList = rowList; }
        public RowHeightChangeExtents[] RowList { get; }
    }

    public class SelectionChangedEventArgs : EventArgs
    {
        public SelectionChangedEventArgs(CellRange range) { Range = range; }
        public CellRange Range { get; }
    }

    public delegate void CellClickEventHandler(object sender, CellClickEventArgs e);
    public delegate void EnterCellEventHandler(object sender, EnterCellEventArgs e);
    public delegate void LeaveCellEventHandler(object sender, LeaveCellEventArgs e);
    public delegate void EditorNotifyEventHandler(object sender, EditorNotifyEventArgs e);
    public delegate void TopChangeEventHandler(object sender, TopChangeEventArgs e);
    public delegate void LeftChangeEventHandler(object sender, LeftChangeEventArgs e);
    public delegate void ColumnWidthChangedEventHandler(object sender, ColumnWidthChangedEventArgs e);
    public delegate void RowHeightChangedEventHandler(object sender, RowHeightChangedEventArgs e);
    public delegate void SelectionChangedEventHandler(object sender, SelectionChangedEventArgs e);
}
