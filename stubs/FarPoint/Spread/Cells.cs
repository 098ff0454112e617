// Stand-in for FarPoint Spread: Cells and Cell, the values, text and styles of one cell or a block of cells.
using System;
using System.Collections.Generic;
using System.Drawing;
using FarPoint.Win.Spread.CellType;

namespace FarPoint.Win.Spread
{
    public sealed class Cells
    {
        readonly SheetView sheet;
        readonly Area area;
        internal Cells(SheetView sheet, Area area) { this.sheet = sheet; this.area = area; }

        public Cell this[int row, int column] => new Cell(sheet, area, row, column, row, column);
        /// <summary>The block from (row, column) to (row2, column2), both ends included.</summary>
        public Cell this[int row, int column, int row2, int column2] => new Cell(sheet, area, row, column, row2, column2);
        public Cell Get(int row, int column) => this[row, column];
        public Cell Get(int row, int column, int row2, int column2) => this[row, column, row2, column2];
    }

    /// <summary>One cell, or a block: setting applies to every cell of the block, reading gives the first cell's.</summary>
    public sealed class Cell
    {
        readonly SheetView sheet;
        readonly Area area;
        readonly int r0, c0, r1, c1;

        internal Cell(SheetView sheet, Area area, int row, int column, int row2, int column2)
        {
            this.sheet = sheet; this.area = area;
            r0 = Math.Min(row, row2); r1 = Math.Max(row, row2);
            c0 = Math.Min(column, column2); c1 = Math.Max(column, column2);
        }

        bool InRange(int r, int c) => r >= 0 && c >= 0 && r < area.RowAxis.Count && c < area.ColAxis.Count;

        IEnumerable<(int r, int c, CellData d)> All()
        {
            for (int r = r0; r <= r1; r++)
                for (int c = c0; c <= c1; c++)
                    if (InRange(r, c)) yield return (r, c, area.Get(r, c));
        }

        CellData First => area.Find(r0, c0);
        StyleData Eff => InRange(r0, c0) ? sheet.Resolve(area, r0, c0) : new StyleData();

        void SetStyle(Action<StyleData> a)
        {
            foreach (var (_, _, d) in All()) a(d.GetStyle());
            sheet.Changed();
        }

        public int Row => r0;
        public int Column => c0;
        public int Row2 => r1;
        public int Column2 => c1;

        public object Value
        {
            get => First?.Value;
            set
            {
                foreach (var (_, _, d) in All()) d.Value = value;
                sheet.Changed();
            }
        }

        /// <summary>The value as its cell type shows it; setting parses the text through the cell type (empty text: no value).</summary>
        public string Text
        {
            get
            {
                if (!InRange(r0, c0)) return "";
                var d = First;
                if (d == null) return "";
                var ct = Eff.CellType;
                if (ct == null || ct is GeneralCellType) return GeneralCellType.FormatGeneral(d.Value, d.ParseFormatInfo, d.ParseFormatString);
                return ct.Format(d.Value);
            }
            set
            {
                foreach (var (r, c, d) in All())
                {
                    var ct = sheet.Resolve(area, r, c).CellType;
                    object v;
                    try { v = string.IsNullOrEmpty(value) ? null : ct == null ? (object)value : ct.Parse(value); }
                    catch (FormatException) { v = value; }
                    d.Value = v;
                }
                sheet.Changed();
            }
        }

        public string Note { get => First?.Note; set { foreach (var (_, _, d) in All()) d.Note = value; sheet.Changed(); } }
        public object Tag { get => First?.Tag; set { foreach (var (_, _, d) in All()) d.Tag = value; } }
        public IFormatProvider ParseFormatInfo { get => First?.ParseFormatInfo; set { foreach (var (_, _, d) in All()) d.ParseFormatInfo = value; sheet.Changed(); } }
        public string ParseFormatString { get => First?.ParseFormatString; set { foreach (var (_, _, d) in All()) d.ParseFormatString = value; sheet.Changed(); } }

        public Color BackColor { get => Eff.BackColor ?? Color.Empty; set => SetStyle(s => s.BackColor = value); }
        public Color ForeColor { get => Eff.ForeColor ?? Color.Empty; set => SetStyle(s => s.ForeColor = value); }
        public Font Font { get => Eff.Font; set => SetStyle(s => s.Font = value); }
        public BaseCellType CellType { get => Eff.CellType; set => SetStyle(s => s.CellType = value); }
        /// <summary>
        /// Reading gives the resolved cell type, not the renderer set through this property,
        /// whereas Spread's Cell.Renderer gives back the renderer.
        /// </summary>
        public BaseCellType Renderer { get => Eff.CellType; set => SetStyle(s => s.Renderer = value); }
        public CellHorizontalAlignment HorizontalAlignment { get => Eff.HAlign ?? CellHorizontalAlignment.General; set => SetStyle(s => s.HAlign = value); }
        public CellVerticalAlignment VerticalAlignment { get => Eff.VAlign ?? CellVerticalAlignment.General; set => SetStyle(s => s.VAlign = value); }
        /// <summary>Whether the cell is locked (it cannot be edited while the sheet is protected).</summary>
        public bool Locked { get => Eff.Locked ?? false; set => SetStyle(s => s.Locked = value); }
        /// <summary>Whether the cell can become the active cell.</summary>
        public bool CanFocus { get => Eff.CanFocus ?? true; set => SetStyle(s => s.CanFocus = value); }
        /// <summary>Whether Tab stops on the cell.</summary>
        public bool TabStop { get => Eff.TabStop ?? true; set => SetStyle(s => s.TabStop = value); }
        public ComplexBorder Border { get => Eff.Border; set => SetStyle(s => s.Border = value); }
        public VisualStyles VisualStyles { get => Eff.VisualStyles ?? VisualStyles.Auto; set => SetStyle(s => s.VisualStyles = value); }

        /// <summary>Name of the named style that gives the settings the cell does not set itself.</summary>
        public string StyleName { get => First?.Style?.StyleName; set => SetStyle(s => s.StyleName = value); }

        public int RowSpan
        {
            get => area.SpanAt(r0, c0) is var s && s != null && s.Row == r0 && s.Column == c0 ? s.RowCount : 1;
            set { area.SetSpan(r0, c0, value, ColumnSpan); sheet.LayoutChanged(); }
        }

        public int ColumnSpan
        {
            get => area.SpanAt(r0, c0) is var s && s != null && s.Row == r0 && s.Column == c0 ? s.ColumnCount : 1;
            set { area.SetSpan(r0, c0, RowSpan, value); sheet.LayoutChanged(); }
        }
    }
}
