// Stand-in for FarPoint Spread: styles (StyleInfo, NamedStyle and their collection), skins, grid lines, tips.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using FarPoint.Win.Spread.CellType;

namespace FarPoint.Win.Spread
{
    /// <summary>A set of style settings; the unset ones come from the level below (row, column, default, parent).</summary>
    public class StyleInfo : GrapeCity.Spreadsheet.Win.BaseStyleInfo
    {
        public StyleInfo() { Data = new StyleData(); }
        internal StyleInfo(StyleData data, Action onChange) { Data = data; OnChange = onChange; }

        public Color NoteIndicatorColor { get => Data.NoteIndicatorColor ?? Color.Red; set => Set(d => d.NoteIndicatorColor = value); }
        public Font Font { get => Data.Font; set => Set(d => d.Font = value); }
        public BaseCellType CellType { get => Data.CellType; set => Set(d => d.CellType = value); }
        /// <summary>The cell type that draws the cell (a cell type serves as its own renderer).</summary>
        public BaseCellType Renderer { get => Data.Renderer ?? Data.CellType; set => Set(d => d.Renderer = value); }
        public CellHorizontalAlignment HorizontalAlignment { get => Data.HAlign ?? CellHorizontalAlignment.General; set => Set(d => d.HAlign = value); }
        public CellVerticalAlignment VerticalAlignment { get => Data.VAlign ?? CellVerticalAlignment.General; set => Set(d => d.VAlign = value); }
        public bool Locked { get => Data.Locked ?? false; set => Set(d => d.Locked = value); }
        public bool CanFocus { get => Data.CanFocus ?? true; set => Set(d => d.CanFocus = value); }
        public bool TabStop { get => Data.TabStop ?? true; set => Set(d => d.TabStop = value); }
        /// <summary>Name of the named style that gives the settings not set here.</summary>
        public string Parent { get => Data.Parent; set => Set(d => d.Parent = value); }
        public VisualStyles VisualStyles { get => Data.VisualStyles ?? VisualStyles.Auto; set => Set(d => d.VisualStyles = value); }
        public ComplexBorder Border { get => Data.Border; set => Set(d => d.Border = value); }
    }

    /// <summary>A style that cells, rows and columns name through StyleName.</summary>
    public class NamedStyle : StyleInfo
    {
        public NamedStyle() : this(null) { }
        public NamedStyle(string name) { Name = name; }
        public NamedStyle(string name, string parent) : this(name) { Parent = parent; }
        public string Name { get; set; }
        public override string ToString() => Name ?? "";
    }

    public sealed class NamedStyleCollection : IEnumerable<NamedStyle>
    {
        readonly List<NamedStyle> items = new List<NamedStyle>();
        internal Action OnChange;

        public int Count => items.Count;
        public NamedStyle this[int index] => items[index];
        public NamedStyle this[string name] => Find(name);

        public int Add(NamedStyle style)
        {
            if (style == null) throw new ArgumentNullException(nameof(style));
            if (string.IsNullOrEmpty(style.Name)) throw new ArgumentException("a named style needs a name");
            style.OnChange = OnChange;
            int i = IndexOf(style.Name);
            if (i >= 0) items[i] = style; // a style of the same name is replaced
            else { items.Add(style); i = items.Count - 1; }
            OnChange?.Invoke();
            return i;
        }

        public void AddRange(NamedStyle[] styles) { foreach (var s in styles) Add(s); }

        public NamedStyle Find(string name)
        {
            if (name == null) return null;
            foreach (var s in items) if (string.Equals(s.Name, name, StringComparison.Ordinal)) return s;
            return null;
        }

        public int IndexOf(string name) => items.FindIndex(s => string.Equals(s.Name, name, StringComparison.Ordinal));
        public void Remove(NamedStyle style) { items.Remove(style); OnChange?.Invoke(); }

        public IEnumerator<NamedStyle> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    /// <summary>A look for a sheet: colours of the cells, headers, grid lines and selection, and which headers show.</summary>
    [Serializable]
    public sealed class SheetSkin
    {
        /// <summary>
        /// In this stub the constructor takes flatColumnHeader, flatColumnFooter, flatRowHeader,
        /// footerFontBold and columnFooterParent but neither keeps them nor applies them in Apply,
        /// so a skin's flat headers, bold footer font and column-footer parent style never reach
        /// the sheet; Spread's SheetSkin exposes these settings as properties of the skin.
        /// </summary>
        public SheetSkin(string name, Color backColor, Color cellBackColor, Color cellForeColor, Color gridLineColor, GridLines gridLines,
            Color headerBackColor, Color footerBackColor, Color headerForeColor, Color footerForeColor,
            Color selectionBackColor, Color selectionForeColor, Color evenRowBackColor, Color oddRowBackColor,
            bool flatColumnHeader, bool flatColumnFooter, bool flatRowHeader, bool headerFontBold, bool footerFontBold,
            bool showColumnHeader, bool showColumnFooter, bool showRowHeader,
            string columnHeaderParent, string columnFooterParent, string rowHeaderParent, string dataAreaParent, string cornerParent)
        {
            Name = name; BackColor = backColor; CellBackColor = cellBackColor; CellForeColor = cellForeColor;
            GridLineColor = gridLineColor; GridLines = gridLines; HeaderBackColor = headerBackColor; FooterBackColor = footerBackColor;
            HeaderForeColor = headerForeColor; FooterForeColor = footerForeColor; SelectionBackColor = selectionBackColor;
            SelectionForeColor = selectionForeColor; EvenRowBackColor = evenRowBackColor; OddRowBackColor = oddRowBackColor;
            HeaderFontBold = headerFontBold; ShowColumnHeader = showColumnHeader; ShowColumnFooter = showColumnFooter;
            ShowRowHeader = showRowHeader; ColumnHeaderParent = columnHeaderParent; RowHeaderParent = rowHeaderParent;
            DataAreaParent = dataAreaParent; CornerParent = cornerParent;
        }

        internal string Name { get; }
        internal Color BackColor { get; }
        internal Color CellBackColor { get; }
        internal Color CellForeColor { get; }
        internal Color GridLineColor { get; }
        internal GridLines GridLines { get; }
        internal Color HeaderBackColor { get; }
        internal Color FooterBackColor { get; }
        internal Color HeaderForeColor { get; }
        internal Color FooterForeColor { get; }
        internal Color SelectionBackColor { get; }
        internal Color SelectionForeColor { get; }
        internal Color EvenRowBackColor { get; }
        internal Color OddRowBackColor { get; }
        internal bool HeaderFontBold { get; }
        internal bool ShowColumnHeader { get; }
        internal bool ShowColumnFooter { get; }
        internal bool ShowRowHeader { get; }
        internal string ColumnHeaderParent { get; }
        internal string RowHeaderParent { get; }
        internal string DataAreaParent { get; }
        internal string CornerParent { get; }

        /// <summary>Puts the skin's settings on the sheet.</summary>
        internal void Apply(SheetModel m)
        {
            m.Skin = this;
            if (!BackColor.IsEmpty) m.GrayAreaBackColor = BackColor;
            if (!CellBackColor.IsEmpty) m.Data.DefaultStyle.BackColor = CellBackColor;
            if (!CellForeColor.IsEmpty) m.Data.DefaultStyle.ForeColor = CellForeColor;
            var none = new GridLine(GridLineType.None, Color.Empty);
            var line = new GridLine(GridLineType.Flat, GridLineColor);
            m.HorizontalGridLine = (GridLines & GridLines.Horizontal) != 0 ? line : none;
            m.VerticalGridLine = (GridLines & GridLines.Vertical) != 0 ? line : none;
            foreach (var h in new[] { m.ColHeader.DefaultStyle, m.RowHeader.DefaultStyle, m.SheetCornerStyle })
            {
                if (!HeaderBackColor.IsEmpty) h.BackColor = HeaderBackColor;
                if (!HeaderForeColor.IsEmpty) h.ForeColor = HeaderForeColor;
            }
            if (!FooterBackColor.IsEmpty) m.ColFooter.DefaultStyle.BackColor = FooterBackColor;
            if (!FooterForeColor.IsEmpty) m.ColFooter.DefaultStyle.ForeColor = FooterForeColor;
            if (!SelectionBackColor.IsEmpty) m.SelectionBackColor = Color.FromArgb(96, SelectionBackColor);
            m.SelectionForeColor = SelectionForeColor;
            m.ColumnHeaderVisible = ShowColumnHeader;
            m.ColumnFooterVisible = ShowColumnFooter;
            m.RowHeaderVisible = ShowRowHeader;
            if (DataAreaParent != null) m.Data.DefaultStyle.Parent = DataAreaParent;
            if (ColumnHeaderParent != null) m.ColHeader.DefaultStyle.Parent = ColumnHeaderParent;
            if (RowHeaderParent != null) m.RowHeader.DefaultStyle.Parent = RowHeaderParent;
            if (CornerParent != null) m.SheetCornerStyle.Parent = CornerParent;
        }
    }

    [Serializable]
    public sealed class GridLine
    {
        public GridLine(GridLineType type, Color color) { Type = type; Color = color; }
        public GridLine(GridLineType type) : this(type, Color.LightGray) { }
        public GridLineType Type { get; }
        public Color Color { get; }
        internal bool Visible => Type != GridLineType.None && !Color.IsEmpty;
    }

    /// <summary>Look of the text tip shown over cells whose text does not fit.</summary>
    public sealed class TipAppearance
    {
        public Color BackColor { get; set; } = SystemColors.Info;
        public Color ForeColor { get; set; } = SystemColors.InfoText;
        public Font Font { get; set; }
    }
}

namespace GrapeCity.Spreadsheet.Win
{
    /// <summary>Base of the style classes (the designers cast styles to it to set colours and the lock).</summary>
    public abstract class BaseStyleInfo
    {
        internal FarPoint.Win.Spread.StyleData Data;
        internal Action OnChange;
        internal void Set(Action<FarPoint.Win.Spread.StyleData> a) { a(Data); OnChange?.Invoke(); }

        public Color BackColor { get => Data.BackColor ?? Color.Empty; set => Set(d => d.BackColor = value); }
        public Color ForeColor { get => Data.ForeColor ?? Color.Empty; set => Set(d => d.ForeColor = value); }
        public bool Locked { get => Data.Locked ?? false; set => Set(d => d.Locked = value); }
    }
}

namespace GrapeCity.Spreadsheet.Data
{
    // The programs import this namespace (using) without taking anything from it.
    internal static class NamespaceMarker { }
}
