// Stand-in for FarPoint Spread: SheetView, one sheet of a grid (cells, rows, columns, headers, active cell,
// selection, spans, borders).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    public class SheetView : ISupportInitialize
    {
        SheetModel model;
        internal FpSpread Owner;
        /// <summary>First scrolled row and column shown by the grid (view state, not copied with the sheet).</summary>
        internal int ViewTop, ViewLeft;
        readonly NamedStyleCollection ownStyles = new NamedStyleCollection();
        Cells cells;
        Rows rows;
        Columns columns;
        ColumnHeader columnHeader;
        RowHeader rowHeader;
        ColumnFooter columnFooter;

        public SheetView() : this(new SheetModel()) { }
        public SheetView(string name) : this(new SheetModel()) { model.Name = name; }
        internal SheetView(SheetModel m) { Model = m; Models = new SheetModels(this); }

        internal SheetModel Model
        {
            get => model;
            set
            {
                model = value;
                cells = new Cells(this, model.Data);
                rows = new Rows(this, model.Data);
                columns = new Columns(this, model.Data);
                columnHeader = new ColumnHeader(this);
                rowHeader = new RowHeader(this);
                columnFooter = new ColumnFooter(this);
                Changed();
            }
        }

        /// <summary>Repaints the grid that shows this sheet.</summary>
        internal void Changed() { if (Owner != null) Owner.SheetChanged(this); }
        internal void LayoutChanged() { if (Owner != null) Owner.SheetLayoutChanged(this); }

        internal NamedStyleCollection Styles => Owner != null ? Owner.NamedStyles : ownStyles;

        public void BeginInit() { }
        public void EndInit() { LayoutChanged(); }

        /// <summary>Back to a new, empty sheet.</summary>
        public void Reset() { var name = model.Name; Model = new SheetModel { Name = name }; }

        public FpSpread FpSpread => Owner;
        public string SheetName { get => model.Name; set { model.Name = value; Changed(); } }
        public int RowCount { get => model.Rows.Count; set { model.SetRowCount(value); LayoutChanged(); } }
        public int ColumnCount { get => model.Cols.Count; set { model.SetColumnCount(value); LayoutChanged(); } }
        public Cells Cells => cells;
        public Rows Rows => rows;
        public Columns Columns => columns;
        public ColumnHeader ColumnHeader => columnHeader;
        public RowHeader RowHeader => rowHeader;
        public ColumnFooter ColumnFooter => columnFooter;
        public FilterBar FilterBar => new FilterBar(this);
        public SheetModels Models { get; }

        public StyleInfo DefaultStyle => new StyleInfo(model.Data.DefaultStyle, Changed);
        public StyleInfo SheetCornerStyle => new StyleInfo(model.SheetCornerStyle, Changed);
        public StyleInfo ColumnFooterSheetCornerStyle => new StyleInfo(model.ColumnFooterSheetCornerStyle, Changed);
        public StyleInfo FilterBarHeaderStyle => new StyleInfo(model.FilterBarHeaderStyle, Changed);

        public SheetSkin ActiveSkin
        {
            get => model.Skin;
            set { if (value != null) value.Apply(model); else model.Skin = null; LayoutChanged(); }
        }

        public ReferenceStyle ReferenceStyle { get => model.ReferenceStyle; set { model.ReferenceStyle = value; Changed(); } }
        /// <summary>When set, cells whose style is Locked cannot be edited.</summary>
        public bool Protect { get => model.Protect; set { model.Protect = value; Changed(); } }
        public int FrozenRowCount { get => model.FrozenRowCount; set { model.FrozenRowCount = Math.Max(0, value); LayoutChanged(); } }
        public int FrozenColumnCount { get => model.FrozenColumnCount; set { model.FrozenColumnCount = Math.Max(0, value); LayoutChanged(); } }
        /// <summary>Rows at the end of the sheet that stay at the bottom of the view (totals).</summary>
        public int FrozenTrailingRowCount { get => model.FrozenTrailingRowCount; set { model.FrozenTrailingRowCount = Math.Max(0, value); LayoutChanged(); } }
        /// <summary>Whether the sheet has a tab (a hidden sheet can still be made active by code).</summary>
        public bool Visible { get => model.Visible; set { model.Visible = value; Owner?.SheetsChanged(); } }
        public bool AllowNoteEdit { get => model.AllowNoteEdit; set => model.AllowNoteEdit = value; }
        /// <summary>Data binding settings; the sheet holds its cells itself (no source is bound).</summary>
        public object DataSource { get; set; }
        /// <summary>
        /// In this stub AutoGenerateColumns, DataAutoCellTypes and DataAutoSizeColumns are plain
        /// stored values. Spread uses them when a data source is bound, to create the columns from
        /// it, to choose their cell types and to size them.
        /// </summary>
        public bool AutoGenerateColumns { get; set; } = true;
        public bool DataAutoCellTypes { get; set; } = true;
        public bool DataAutoSizeColumns { get; set; } = true;
        public OperationMode OperationMode { get => model.OperationMode; set { model.OperationMode = value; Changed(); } }
        public SelectionPolicy SelectionPolicy { get => model.SelectionPolicy; set => model.SelectionPolicy = value; }
        public SelectionUnit SelectionUnit { get => model.SelectionUnit; set => model.SelectionUnit = value; }
        public Color GrayAreaBackColor { get => model.GrayAreaBackColor; set { model.GrayAreaBackColor = value; Changed(); } }
        public GridLine HorizontalGridLine { get => model.HorizontalGridLine; set { model.HorizontalGridLine = value; Changed(); } }
        public VisualStyles VisualStyles { get => model.VisualStyles; set => model.VisualStyles = value; }

        // ---- active cell -------------------------------------------------------------------------------------

        public int ActiveRowIndex
        {
            get => model.ActiveRow;
            set => SetActiveCell(value, model.ActiveColumn);
        }

        public int ActiveColumnIndex
        {
            get => model.ActiveColumn;
            set => SetActiveCell(model.ActiveRow, value);
        }

        public Cell ActiveCell => RowCount > 0 && ColumnCount > 0 ? Cells[model.ActiveRow, model.ActiveColumn] : null;

        /// <summary>Moves the active cell (no events fire; an open editor is closed first).</summary>
        public void SetActiveCell(int row, int column) => SetActiveCell(row, column, true);

        public void SetActiveCell(int row, int column, bool clearSelection)
        {
            // A form passes -1 while it has no current row yet (D11's font change at start): the first cell.
            row = Math.Max(0, row); column = Math.Max(0, column);
            Owner?.EndEditIfActive(this);
            model.ActiveRow = Math.Min(row, Math.Max(0, RowCount - 1));
            model.ActiveColumn = Math.Min(column, Math.Max(0, ColumnCount - 1));
            if (clearSelection) model.Selections.Clear();
            Changed();
        }

        // ---- rows and columns ---------------------------------------------------------------------------------

        public void AddRows(int row, int count) { Owner?.EndEditIfActive(this); model.InsertRows(row, count); LayoutChanged(); }
        public void RemoveRows(int row, int count) { Owner?.EndEditIfActive(this); model.RemoveRows(row, count); LayoutChanged(); }

        // ---- values ---------------------------------------------------------------------------------------------

        public string GetText(int row, int column) => Cells[row, column].Text;
        public void SetText(int row, int column, string value) => Cells[row, column].Text = value;

        /// <summary>The cells of a block; -1 as a start means all rows or all columns.</summary>
        internal IEnumerable<(int, int)> Block(int row, int column, int rowCount, int columnCount)
        {
            int r0 = row < 0 ? 0 : row, r1 = row < 0 ? RowCount : Math.Min(RowCount, row + rowCount);
            int c0 = column < 0 ? 0 : column, c1 = column < 0 ? ColumnCount : Math.Min(ColumnCount, column + columnCount);
            for (int r = r0; r < r1; r++)
                for (int c = c0; c < c1; c++)
                    yield return (r, c);
        }

        /// <summary>Exchanges the values of two blocks (column -1: whole rows), with their styles when swapStyle.</summary>
        public void SwapRange(int fromRow, int fromColumn, int toRow, int toColumn, int rowCount, int columnCount, bool swapStyle)
        {
            Owner?.EndEditIfActive(this);
            bool wholeRows = fromColumn < 0 || toColumn < 0;
            int fc = wholeRows ? 0 : fromColumn, tc = wholeRows ? 0 : toColumn, cc = wholeRows ? ColumnCount : columnCount;
            for (int i = 0; i < rowCount; i++)
            {
                for (int j = 0; j < cc; j++)
                {
                    var a = model.Data.Get(fromRow + i, fc + j);
                    var b = model.Data.Get(toRow + i, tc + j);
                    var v = a.Value; a.Value = b.Value; b.Value = v;
                    if (swapStyle) { var s = a.Style; a.Style = b.Style; b.Style = s; }
                }
                if (wholeRows && swapStyle)
                {
                    var ra = model.Data.Rows[fromRow + i]; var rb = model.Data.Rows[toRow + i];
                    var s = ra.Style; ra.Style = rb.Style; rb.Style = s;
                }
            }
            Changed();
        }

        // ---- selection --------------------------------------------------------------------------------------------

        public CellRange[] GetSelections() => model.Selections.ToArray();
        public int SelectionCount => model.Selections.Count;

        public void AddSelection(int row, int column, int rowCount, int columnCount)
        {
            if (model.SelectionPolicy == SelectionPolicy.Single || model.SelectionPolicy == SelectionPolicy.Range) model.Selections.Clear();
            if (model.Selections.Exists(s => s.Row == row && s.Column == column && s.RowCount == rowCount && s.ColumnCount == columnCount)) return;   // a range already selected is not added again
            model.Selections.Add(new CellRange(row, column, rowCount, columnCount));
            Changed();
            Owner?.RaiseSelectionChanged(this, model.Selections[model.Selections.Count - 1]);
        }

        /// <summary>Takes the cells of the block out of the selection, cutting the ranges that reach into it (-1 as a start: all
        /// rows or all columns). Where rows are chosen (RowMode and the select modes) the block's rows go out whole.</summary>
        public void RemoveSelection(int row, int column, int rowCount, int columnCount)
        {
            var mode = model.OperationMode;
            if (mode == OperationMode.RowMode || mode == OperationMode.SingleSelect || mode == OperationMode.MultiSelect || mode == OperationMode.ExtendedSelect) column = -1;
            int br0 = row < 0 ? 0 : row, br1 = row < 0 ? RowCount : row + rowCount, bc0 = column < 0 ? 0 : column, bc1 = column < 0 ? ColumnCount : column + columnCount;
            var kept = new List<CellRange>();
            foreach (var s in model.Selections)
            {
                int r0 = s.Row < 0 ? 0 : s.Row, r1 = s.Row < 0 ? RowCount : s.Row + s.RowCount, c0 = s.Column < 0 ? 0 : s.Column, c1 = s.Column < 0 ? ColumnCount : s.Column + s.ColumnCount;
                int i0 = Math.Max(r0, br0), i1 = Math.Min(r1, br1), j0 = Math.Max(c0, bc0), j1 = Math.Min(c1, bc1);
                if (i0 >= i1 || j0 >= j1) { kept.Add(s); continue; }
                if (i0 > r0) kept.Add(new CellRange(r0, s.Column, i0 - r0, s.ColumnCount));
                if (i1 < r1) kept.Add(new CellRange(i1, s.Column, r1 - i1, s.ColumnCount));
                if (j0 > c0) kept.Add(new CellRange(i0, c0, i1 - i0, j0 - c0));
                if (j1 < c1) kept.Add(new CellRange(i0, j1, i1 - i0, c1 - j1));
            }
            model.Selections.Clear();
            model.Selections.AddRange(kept);
            Changed();
        }

        public void ClearSelection() { model.Selections.Clear(); Changed(); }

        internal bool IsSelected(int r, int c)
        {
            foreach (var s in model.Selections) if (s.Contains(r, c)) return true;
            return false;
        }

        // ---- spans and borders ------------------------------------------------------------------------------------

        public void AddSpanCell(int row, int column, int rowCount, int columnCount) { model.Data.SetSpan(row, column, rowCount, columnCount); LayoutChanged(); }

        /// <summary>Draws the given sides around the outside of the block.</summary>
        public void SetOutlineBorder(CellRange range, ComplexBorder border)
        {
            int r0 = Math.Max(0, range.Row), c0 = Math.Max(0, range.Column);
            int r1 = range.Row < 0 ? RowCount - 1 : range.Row + range.RowCount - 1;
            int c1 = range.Column < 0 ? ColumnCount - 1 : range.Column + range.ColumnCount - 1;
            foreach (var (r, c) in Block(range.Row, range.Column, range.RowCount, range.ColumnCount))
            {
                var b = new ComplexBorder(c == c0 ? border.Left : null, r == r0 ? border.Top : null,
                                          c == c1 ? border.Right : null, r == r1 ? border.Bottom : null);
                if (b.Left == null && b.Top == null && b.Right == null && b.Bottom == null) continue;
                var st = model.Data.Get(r, c).GetStyle();
                st.Border = ComplexBorder.Merge(st.Border, b);
            }
            Changed();
        }

        /// <summary>Draws lines between the cells of the block: the border's first side for vertical lines,
        /// its second for horizontal ones (either may be null).</summary>
        public void SetInsideBorder(CellRange range, ComplexBorder border)
        {
            int r1 = range.Row < 0 ? RowCount - 1 : range.Row + range.RowCount - 1;
            int c1 = range.Column < 0 ? ColumnCount - 1 : range.Column + range.ColumnCount - 1;
            var vertical = border.Left;
            var horizontal = border.Top;
            foreach (var (r, c) in Block(range.Row, range.Column, range.RowCount, range.ColumnCount))
            {
                var b = new ComplexBorder(null, null, c < c1 ? vertical : null, r < r1 ? horizontal : null);
                if (b.Right == null && b.Bottom == null) continue;
                var st = model.Data.Get(r, c).GetStyle();
                st.Border = ComplexBorder.Merge(st.Border, b);
            }
            Changed();
        }

        // ---- styles --------------------------------------------------------------------------------------------------

        /// <summary>Everything that sets how a cell of an area looks and behaves, level by level.</summary>
        internal StyleData Resolve(Area area, int r, int c)
        {
            var res = new StyleData();
            var cd = area.Find(r, c);
            if (cd?.Style != null) { res.FillFrom(cd.Style); FillNamed(res, cd.Style.StyleName); }
            if (r >= 0 && r < area.Rows.Count && area.Rows[r].Style != null) { res.FillFrom(area.Rows[r].Style); FillNamed(res, area.Rows[r].Style.StyleName); }
            if (c >= 0 && c < area.ColStyles.Count && area.ColStyles[c] != null) { res.FillFrom(area.ColStyles[c]); FillNamed(res, area.ColStyles[c].StyleName); }
            res.FillFrom(area.RowDefaultStyle); FillNamed(res, area.RowDefaultStyle.StyleName);
            res.FillFrom(area.ColDefaultStyle); FillNamed(res, area.ColDefaultStyle.StyleName);
            res.FillFrom(area.DefaultStyle); FillNamed(res, area.DefaultStyle.Parent);
            return res;
        }

        void FillNamed(StyleData res, string name)
        {
            for (int guard = 0; name != null && guard < 16; guard++)
            {
                var ns = Styles.Find(name);
                if (ns == null) break;
                res.FillFrom(ns.Data);
                name = ns.Data.Parent;
            }
        }

        internal BaseCellType CellTypeAt(int r, int c) => Resolve(model.Data, r, c).CellType ?? GeneralType;
        internal static readonly GeneralCellType GeneralType = new GeneralCellType();

        /// <summary>Whether the user may change the cell: not protected-and-locked, not read only.</summary>
        internal bool IsEditable(int r, int c) =>
            !(model.Protect && (Resolve(model.Data, r, c).Locked ?? false)) &&
            model.OperationMode != OperationMode.ReadOnly && model.OperationMode != OperationMode.RowMode &&
            model.OperationMode != OperationMode.SingleSelect && model.OperationMode != OperationMode.MultiSelect &&
            model.OperationMode != OperationMode.ExtendedSelect;

        public override string ToString() => SheetName;
    }
}
