// Stand-in for FarPoint Spread: the data behind a sheet (cells, rows, columns, headers, styles), kept apart from
// the public views so that a sheet can be copied whole (Serializer).
using System;
using System.Collections.Generic;
using System.Drawing;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    /// <summary>Style settings of one level (cell, row, column, default, named style); null = not set here.</summary>
    [Serializable]
    internal sealed class StyleData
    {
        public Color? BackColor, ForeColor, NoteIndicatorColor;
        public Font Font;
        public BaseCellType CellType, Renderer;
        public CellHorizontalAlignment? HAlign;
        public CellVerticalAlignment? VAlign;
        public bool? Locked, CanFocus, TabStop;
        public string Parent, StyleName;
        public VisualStyles? VisualStyles;
        public ComplexBorder Border;

        /// <summary>Takes from <paramref name="s"/> every setting not set here.</summary>
        public void FillFrom(StyleData s)
        {
            if (s == null) return;
            BackColor = BackColor ?? s.BackColor;
            ForeColor = ForeColor ?? s.ForeColor;
            NoteIndicatorColor = NoteIndicatorColor ?? s.NoteIndicatorColor;
            Font = Font ?? s.Font;
            CellType = CellType ?? s.CellType ?? s.Renderer;
            HAlign = HAlign ?? s.HAlign;
            VAlign = VAlign ?? s.VAlign;
            Locked = Locked ?? s.Locked;
            CanFocus = CanFocus ?? s.CanFocus;
            TabStop = TabStop ?? s.TabStop;
            VisualStyles = VisualStyles ?? s.VisualStyles;
            Border = ComplexBorder.Merge(s.Border, Border);
        }

        public StyleData Clone() => (StyleData)MemberwiseClone();
    }

    /// <summary>Size, visibility and label of one row or column.</summary>
    [Serializable]
    internal sealed class AxisItem
    {
        public float? Size;
        public bool Visible = true;
        public bool? Resizable;
        public string Label;
        public object Tag;
        public string DataField;
    }

    /// <summary>The rows (or columns) of a sheet: shared by the data area and the header beside it.</summary>
    [Serializable]
    internal sealed class Axis
    {
        public readonly List<AxisItem> Items = new List<AxisItem>();
        public readonly AxisItem Default = new AxisItem { Resizable = true };
        public float DefaultSize;
        public Axis(float size) { DefaultSize = size; Default.Size = size; }
        public int Count => Items.Count;
        public float SizeOf(int i) => i < 0 || i >= Items.Count ? Default.Size ?? DefaultSize : Items[i].Size ?? Default.Size ?? DefaultSize;
        public bool IsVisible(int i) => i >= 0 && i < Items.Count && Items[i].Visible;
        public bool IsResizable(int i) => i >= 0 && i < Items.Count && (Items[i].Resizable ?? Default.Resizable ?? true);
        /// <summary>Shown size: 0 when hidden.</summary>
        public int Extent(int i) => IsVisible(i) ? (int)Math.Round(SizeOf(i)) : 0;
    }

    [Serializable]
    internal sealed class CellData
    {
        public object Value;
        public StyleData Style;
        public string Note;
        public object Tag;
        public IFormatProvider ParseFormatInfo;
        public string ParseFormatString;
        public StyleData GetStyle() => Style ?? (Style = new StyleData());
    }

    [Serializable]
    internal sealed class RowData
    {
        public Dictionary<int, CellData> Cells;
        public StyleData Style;
    }

    /// <summary>One area of a sheet (data, column header, row header, column footer): cells on two axes.</summary>
    [Serializable]
    internal sealed class Area
    {
        public readonly Axis RowAxis, ColAxis;
        public readonly List<RowData> Rows = new List<RowData>();
        public readonly List<StyleData> ColStyles = new List<StyleData>();
        public StyleData DefaultStyle = new StyleData();
        public StyleData RowDefaultStyle = new StyleData();
        public StyleData ColDefaultStyle = new StyleData();
        public readonly List<CellRange> Spans = new List<CellRange>();

        public Area(Axis rows, Axis cols) { RowAxis = rows; ColAxis = cols; Sync(); }

        /// <summary>Brings the per-row and per-column lists to the axes' counts (after a change at the end).</summary>
        public void Sync()
        {
            while (Rows.Count < RowAxis.Count) Rows.Add(new RowData());
            if (Rows.Count > RowAxis.Count) Rows.RemoveRange(RowAxis.Count, Rows.Count - RowAxis.Count);
            while (ColStyles.Count < ColAxis.Count) ColStyles.Add(null);
            if (ColStyles.Count > ColAxis.Count) ColStyles.RemoveRange(ColAxis.Count, ColStyles.Count - ColAxis.Count);
            foreach (var rd in Rows)
                if (rd.Cells != null)
                {
                    var drop = new List<int>();
                    foreach (var k in rd.Cells.Keys) if (k >= ColAxis.Count) drop.Add(k);
                    foreach (var k in drop) rd.Cells.Remove(k);
                }
            Spans.RemoveAll(s => s.Row >= RowAxis.Count || s.Column >= ColAxis.Count);
        }

        public CellData Find(int r, int c)
        {
            if (r < 0 || r >= Rows.Count) return null;
            var cells = Rows[r].Cells;
            return cells != null && cells.TryGetValue(c, out var cd) ? cd : null;
        }

        public CellData Get(int r, int c)
        {
            if (r < 0 || r >= Rows.Count || c < 0 || c >= ColAxis.Count)
                throw new ArgumentOutOfRangeException(r < 0 || r >= Rows.Count ? "row" : "column", $"cell ({r}, {c}) is outside the sheet");
            var rd = Rows[r];
            if (rd.Cells == null) rd.Cells = new Dictionary<int, CellData>();
            if (!rd.Cells.TryGetValue(c, out var cd)) rd.Cells[c] = cd = new CellData();
            return cd;
        }

        public StyleData RowStyle(int r) => r < 0 ? RowDefaultStyle : Rows[r].Style ?? (Rows[r].Style = new StyleData());
        public StyleData ColStyle(int c) => c < 0 ? ColDefaultStyle : ColStyles[c] ?? (ColStyles[c] = new StyleData());

        public void InsertRows(int at, int n)
        {
            for (int i = 0; i < n; i++) Rows.Insert(at, new RowData());
            ShiftSpans(true, at, n);
        }

        public void RemoveRows(int at, int n)
        {
            Rows.RemoveRange(at, n);
            ShiftSpans(true, at, -n);
        }

        public void InsertCols(int at, int n)
        {
            for (int i = 0; i < n; i++) ColStyles.Insert(at, null);
            foreach (var rd in Rows) rd.Cells = ShiftKeys(rd.Cells, at, n);
            ShiftSpans(false, at, n);
        }

        public void RemoveCols(int at, int n)
        {
            ColStyles.RemoveRange(at, n);
            foreach (var rd in Rows) rd.Cells = ShiftKeys(rd.Cells, at, -n);
            ShiftSpans(false, at, -n);
        }

        static Dictionary<int, CellData> ShiftKeys(Dictionary<int, CellData> cells, int at, int n)
        {
            if (cells == null) return null;
            var res = new Dictionary<int, CellData>();
            foreach (var kv in cells)
            {
                if (kv.Key < at) res[kv.Key] = kv.Value;
                else if (n > 0) res[kv.Key + n] = kv.Value;
                else if (kv.Key >= at - n) res[kv.Key + n] = kv.Value;
            }
            return res;
        }

        void ShiftSpans(bool rows, int at, int n)
        {
            for (int i = Spans.Count - 1; i >= 0; i--)
            {
                var s = Spans[i];
                int start = rows ? s.Row : s.Column, count = rows ? s.RowCount : s.ColumnCount;
                if (n > 0)
                {
                    if (start >= at) start += n;
                    else if (start + count > at) count += n;
                }
                else
                {
                    int rs = at, re = at - n; // removed [rs, re)
                    int end = start + count;
                    int ns = start < rs ? start : (start >= re ? start + n : rs);
                    int ne = end <= rs ? end : (end >= re ? end + n : rs);
                    if (start >= rs && start < re) { Spans.RemoveAt(i); continue; }
                    start = ns; count = ne - ns;
                }
                if (count <= 0) { Spans.RemoveAt(i); continue; }
                Spans[i] = rows ? new CellRange(start, s.Column, count, s.ColumnCount) : new CellRange(s.Row, start, s.RowCount, count);
            }
        }

        /// <summary>The span that covers the cell, if any.</summary>
        public CellRange SpanAt(int r, int c)
        {
            foreach (var s in Spans)
                if (r >= s.Row && r < s.Row + s.RowCount && c >= s.Column && c < s.Column + s.ColumnCount) return s;
            return null;
        }

        public void SetSpan(int r, int c, int rowCount, int colCount)
        {
            Spans.RemoveAll(s => s.Row == r && s.Column == c);
            if (rowCount > 1 || colCount > 1) Spans.Add(new CellRange(r, c, Math.Max(1, rowCount), Math.Max(1, colCount)));
        }
    }

    /// <summary>All that a sheet holds.</summary>
    [Serializable]
    internal sealed class SheetModel
    {
        public string Name = "Sheet1";
        public readonly Axis Rows = new Axis(20f), Cols = new Axis(60f);
        public readonly Axis ColHeaderRows = new Axis(20f), RowHeaderCols = new Axis(35f), ColFooterRows = new Axis(20f);
        public readonly Area Data, ColHeader, RowHeader, ColFooter;
        public StyleData SheetCornerStyle = new StyleData(), ColumnFooterSheetCornerStyle = new StyleData();
        public StyleData FilterBarHeaderStyle = new StyleData(), FilterBarStyle = new StyleData();
        public bool Protect = true;
        public int FrozenRowCount, FrozenColumnCount, FrozenTrailingRowCount;
        public bool Visible = true, AllowNoteEdit = true;
        public Model.ReferenceStyle ReferenceStyle;
        public OperationMode OperationMode;
        public SelectionPolicy SelectionPolicy = SelectionPolicy.MultiRange;
        public SelectionUnit SelectionUnit = SelectionUnit.Cell;
        public bool ColumnHeaderVisible = true, RowHeaderVisible = true, ColumnFooterVisible;
        public HeaderAutoText ColumnHeaderAutoText = HeaderAutoText.Letters, RowHeaderAutoText = HeaderAutoText.Numbers;
        public Color GrayAreaBackColor = SystemColors.AppWorkspace;
        public Color SelectionBackColor = Color.FromArgb(80, SystemColors.Highlight), SelectionForeColor = Color.Empty;
        public GridLine HorizontalGridLine = new GridLine(GridLineType.Flat, Color.FromArgb(208, 215, 229));
        public GridLine VerticalGridLine = new GridLine(GridLineType.Flat, Color.FromArgb(208, 215, 229));
        public VisualStyles VisualStyles;
        public SheetSkin Skin;
        public int ActiveRow, ActiveColumn;
        public readonly List<CellRange> Selections = new List<CellRange>();

        public SheetModel()
        {
            Data = new Area(Rows, Cols);
            ColHeader = new Area(ColHeaderRows, Cols);
            RowHeader = new Area(Rows, RowHeaderCols);
            ColFooter = new Area(ColFooterRows, Cols);
            ColHeaderRows.Items.Add(new AxisItem());
            RowHeaderCols.Items.Add(new AxisItem());
            ColFooterRows.Items.Add(new AxisItem());
            Rows.Default.Resizable = true;
            ColHeader.Sync(); RowHeader.Sync(); ColFooter.Sync();
            SetRowCount(500);
            SetColumnCount(500);
        }

        public void SetRowCount(int n)
        {
            if (n < 0) throw new ArgumentOutOfRangeException(nameof(n));
            while (Rows.Items.Count < n) Rows.Items.Add(new AxisItem());
            if (Rows.Items.Count > n) Rows.Items.RemoveRange(n, Rows.Items.Count - n);
            Data.Sync(); RowHeader.Sync();
            ClampActive();
        }

        public void SetColumnCount(int n)
        {
            if (n < 0) throw new ArgumentOutOfRangeException(nameof(n));
            while (Cols.Items.Count < n) Cols.Items.Add(new AxisItem());
            if (Cols.Items.Count > n) Cols.Items.RemoveRange(n, Cols.Items.Count - n);
            Data.Sync(); ColHeader.Sync(); ColFooter.Sync();
            ClampActive();
        }

        public static void SetAxisCount(Axis axis, int n, params Area[] areas)
        {
            while (axis.Items.Count < n) axis.Items.Add(new AxisItem());
            if (axis.Items.Count > n) axis.Items.RemoveRange(n, axis.Items.Count - n);
            foreach (var a in areas) a.Sync();
        }

        public void InsertRows(int at, int n)
        {
            if (at < 0 || at > Rows.Count || n < 0) throw new ArgumentOutOfRangeException(nameof(at));
            for (int i = 0; i < n; i++) Rows.Items.Insert(at, new AxisItem());
            Data.InsertRows(at, n); RowHeader.InsertRows(at, n);
            if (ActiveRow >= at && Rows.Count > n) ActiveRow += n;
            ClampActive();
        }

        public void RemoveRows(int at, int n)
        {
            if (at < 0 || n < 0 || at + n > Rows.Count) throw new ArgumentOutOfRangeException(nameof(at));
            Rows.Items.RemoveRange(at, n);
            Data.RemoveRows(at, n); RowHeader.RemoveRows(at, n);
            if (ActiveRow >= at + n) ActiveRow -= n; else if (ActiveRow >= at) ActiveRow = at;
            Selections.Clear();
            ClampActive();
        }

        public void InsertCols(int at, int n)
        {
            if (at < 0 || at > Cols.Count || n < 0) throw new ArgumentOutOfRangeException(nameof(at));
            for (int i = 0; i < n; i++) Cols.Items.Insert(at, new AxisItem());
            Data.InsertCols(at, n); ColHeader.InsertCols(at, n); ColFooter.InsertCols(at, n);
            ClampActive();
        }

        public void RemoveCols(int at, int n)
        {
            if (at < 0 || n < 0 || at + n > Cols.Count) throw new ArgumentOutOfRangeException(nameof(at));
            Cols.Items.RemoveRange(at, n);
            Data.RemoveCols(at, n); ColHeader.RemoveCols(at, n); ColFooter.RemoveCols(at, n);
            Selections.Clear();
            ClampActive();
        }

        void ClampActive()
        {
            if (ActiveRow >= Rows.Count) ActiveRow = Math.Max(0, Rows.Count - 1);
            if (ActiveColumn >= Cols.Count) ActiveColumn = Math.Max(0, Cols.Count - 1);
        }
    }
}
