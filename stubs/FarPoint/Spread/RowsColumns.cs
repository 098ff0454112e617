// Stand-in for FarPoint Spread: Rows/Row and Columns/Column (size, visibility, label, lock and style of a row or
// column, or of a run of them; Default stands for those not set one by one).
using System;
using System.Drawing;
using FarPoint.Win.Spread.CellType;

namespace FarPoint.Win.Spread
{
    /// <summary>Common part of Row and Column: index -1 is the Default entry.</summary>
    public abstract class AxisEntry
    {
        internal readonly SheetView Sheet;
        internal readonly Area Area;
        internal readonly int First, Last;

        internal AxisEntry(SheetView sheet, Area area, int first, int last)
        {
            Sheet = sheet; Area = area; First = Math.Min(first, last); Last = Math.Max(first, last);
        }

        internal abstract Axis Axis { get; }
        internal abstract StyleData StyleOf(int i);

        bool Ok(int i) => i >= 0 && i < Axis.Count;
        internal AxisItem Item => First < 0 ? Axis.Default : Ok(First) ? Axis.Items[First] : new AxisItem();

        internal void SetItem(Action<AxisItem> a)
        {
            if (First < 0) a(Axis.Default);
            else for (int i = First; i <= Last; i++) if (Ok(i)) a(Axis.Items[i]);
            Sheet.LayoutChanged();
        }

        internal StyleData Style => First < 0 ? StyleOf(-1) : Ok(First) ? StyleOf(First) : new StyleData();

        internal void SetStyle(Action<StyleData> a)
        {
            if (First < 0) a(StyleOf(-1));
            else for (int i = First; i <= Last; i++) if (Ok(i)) a(StyleOf(i));
            Sheet.Changed();
        }

        StyleData Own => Style;
        StyleData Base => Area.DefaultStyle;

        public int Index => First;
        public bool Visible { get => Item.Visible; set => SetItem(x => x.Visible = value); }
        public bool Resizable { get => Item.Resizable ?? Axis.Default.Resizable ?? true; set => SetItem(x => x.Resizable = value); }
        /// <summary>The text of the header's last row (last column for rows): it replaces a value put in that header cell before.</summary>
        public string Label
        {
            get => Item.Label ?? "";
            set
            {
                SetItem(x => x.Label = value);
                if (First < 0) return;
                for (int i = First; i <= Last; i++)
                {
                    var cd = this is Column ? Sheet.Model.ColHeader.Find(Sheet.Model.ColHeader.RowAxis.Count - 1, i)
                                            : Sheet.Model.RowHeader.Find(i, Sheet.Model.RowHeader.ColAxis.Count - 1);
                    if (cd != null) cd.Value = null;
                }
            }
        }
        public object Tag { get => Item.Tag; set => SetItem(x => x.Tag = value); }

        public Color BackColor { get => Own.BackColor ?? Base.BackColor ?? Color.Empty; set => SetStyle(s => s.BackColor = value); }
        public Color ForeColor { get => Own.ForeColor ?? Base.ForeColor ?? Color.Empty; set => SetStyle(s => s.ForeColor = value); }
        public Font Font { get => Own.Font ?? Base.Font; set => SetStyle(s => s.Font = value); }
        public BaseCellType CellType { get => Own.CellType ?? Base.CellType; set => SetStyle(s => s.CellType = value); }
        public CellHorizontalAlignment HorizontalAlignment { get => Own.HAlign ?? Base.HAlign ?? CellHorizontalAlignment.General; set => SetStyle(s => s.HAlign = value); }
        public CellVerticalAlignment VerticalAlignment { get => Own.VAlign ?? Base.VAlign ?? CellVerticalAlignment.General; set => SetStyle(s => s.VAlign = value); }
        public bool Locked { get => Own.Locked ?? Base.Locked ?? false; set => SetStyle(s => s.Locked = value); }
        public bool CanFocus { get => Own.CanFocus ?? true; set => SetStyle(s => s.CanFocus = value); }
        public bool TabStop { get => Own.TabStop ?? true; set => SetStyle(s => s.TabStop = value); }
        public string StyleName { get => Own.StyleName; set => SetStyle(s => s.StyleName = value); }
        public VisualStyles VisualStyles { get => Own.VisualStyles ?? VisualStyles.Auto; set => SetStyle(s => s.VisualStyles = value); }
        public ComplexBorder Border { get => Own.Border; set => SetStyle(s => s.Border = value); }
    }

    public sealed class Row : AxisEntry
    {
        internal Row(SheetView sheet, Area area, int first, int last) : base(sheet, area, first, last) { }
        internal override Axis Axis => Area.RowAxis;
        internal override StyleData StyleOf(int i) => Area.RowStyle(i);
        public float Height { get => Axis.SizeOf(First); set => SetItem(x => x.Size = value); }
    }

    public sealed class Column : AxisEntry
    {
        internal Column(SheetView sheet, Area area, int first, int last) : base(sheet, area, first, last) { }
        internal override Axis Axis => Area.ColAxis;
        internal override StyleData StyleOf(int i) => Area.ColStyle(i);
        public float Width { get => Axis.SizeOf(First); set => SetItem(x => x.Size = value); }
        /// <summary>The text of the column's cell in the header's bottom row: setting it replaces what that cell held.</summary>
        public new string Label
        {
            get => base.Label;
            set
            {
                base.Label = value;
                var head = Sheet.Model.ColHeader;
                if (First >= 0 && head.RowAxis.Count > 0)
                    for (int c = First; c <= Last; c++)
                    {
                        var cd = head.Find(head.RowAxis.Count - 1, c);
                        if (cd != null) cd.Value = null;
                    }
            }
        }
        /// <summary>Name of the data field the column would show when the sheet is bound.</summary>
        public string DataField { get => Item.DataField ?? ""; set => SetItem(x => x.DataField = value); }
    }

    public sealed class Rows
    {
        readonly SheetView sheet;
        readonly Area area;
        internal Rows(SheetView sheet, Area area) { this.sheet = sheet; this.area = area; }

        public Row this[int index] => new Row(sheet, area, index, index);
        /// <summary>The rows from index to index2, both included.</summary>
        public Row this[int index, int index2] => new Row(sheet, area, index, index2);
        public Row Get(int index) => this[index];
        public Row Get(int index, int index2) => this[index, index2];
        public Row Default => new Row(sheet, area, -1, -1);
        public int Count
        {
            get => area.RowAxis.Count;
            set
            {
                if (area == sheet.Model.Data || area == sheet.Model.RowHeader) sheet.RowCount = value;
                else { SheetModel.SetAxisCount(area.RowAxis, value, area); sheet.LayoutChanged(); }
            }
        }
    }

    public sealed class Columns
    {
        readonly SheetView sheet;
        readonly Area area;
        internal Columns(SheetView sheet, Area area) { this.sheet = sheet; this.area = area; }

        public Column this[int index] => new Column(sheet, area, index, index);
        /// <summary>The columns from index to index2, both included.</summary>
        public Column this[int index, int index2] => new Column(sheet, area, index, index2);
        public Column Get(int index) => this[index];
        public Column Get(int index, int index2) => this[index, index2];
        public Column Default => new Column(sheet, area, -1, -1);
        public int Count
        {
            get => area.ColAxis.Count;
            set
            {
                if (area == sheet.Model.RowHeader) { SheetModel.SetAxisCount(area.ColAxis, value, area); sheet.LayoutChanged(); }
                else sheet.ColumnCount = value;
            }
        }
    }

    /// <summary>The headers and footer: an area of cells with its own rows (column header/footer) or columns (row header).</summary>
    public abstract class HeaderBase
    {
        internal readonly SheetView Sheet;
        internal HeaderBase(SheetView sheet) { Sheet = sheet; }
        internal abstract Area Area { get; }
        public Cells Cells => new Cells(Sheet, Area);
        public Rows Rows => new Rows(Sheet, Area);
        public Columns Columns => new Columns(Sheet, Area);
        public StyleInfo DefaultStyle => new StyleInfo(Area.DefaultStyle, Sheet.Changed);
    }

    public sealed class ColumnHeader : HeaderBase
    {
        internal ColumnHeader(SheetView sheet) : base(sheet) { }
        internal override Area Area => Sheet.Model.ColHeader;
        public int RowCount
        {
            get => Sheet.Model.ColHeaderRows.Count;
            set { SheetModel.SetAxisCount(Sheet.Model.ColHeaderRows, value, Area); Sheet.LayoutChanged(); }
        }
        public bool Visible { get => Sheet.Model.ColumnHeaderVisible; set { Sheet.Model.ColumnHeaderVisible = value; Sheet.LayoutChanged(); } }
        public HeaderAutoText AutoText { get => Sheet.Model.ColumnHeaderAutoText; set { Sheet.Model.ColumnHeaderAutoText = value; Sheet.Changed(); } }
    }

    public sealed class RowHeader : HeaderBase
    {
        internal RowHeader(SheetView sheet) : base(sheet) { }
        internal override Area Area => Sheet.Model.RowHeader;
        public int ColumnCount
        {
            get => Sheet.Model.RowHeaderCols.Count;
            set { SheetModel.SetAxisCount(Sheet.Model.RowHeaderCols, value, Area); Sheet.LayoutChanged(); }
        }
        public bool Visible { get => Sheet.Model.RowHeaderVisible; set { Sheet.Model.RowHeaderVisible = value; Sheet.LayoutChanged(); } }
        public HeaderAutoText AutoText { get => Sheet.Model.RowHeaderAutoText; set { Sheet.Model.RowHeaderAutoText = value; Sheet.Changed(); } }
    }

    public sealed class ColumnFooter : HeaderBase
    {
        internal ColumnFooter(SheetView sheet) : base(sheet) { }
        internal override Area Area => Sheet.Model.ColFooter;
        public int RowCount
        {
            get => Sheet.Model.ColFooterRows.Count;
            set { SheetModel.SetAxisCount(Sheet.Model.ColFooterRows, value, Area); Sheet.LayoutChanged(); }
        }
        public bool Visible { get => Sheet.Model.ColumnFooterVisible; set { Sheet.Model.ColumnFooterVisible = value; Sheet.LayoutChanged(); } }
    }

    public sealed class FilterBar
    {
        readonly SheetView sheet;
        internal FilterBar(SheetView sheet) { this.sheet = sheet; }
        public StyleInfo DefaultStyle => new StyleInfo(sheet.Model.FilterBarStyle, sheet.Changed);
    }
}
