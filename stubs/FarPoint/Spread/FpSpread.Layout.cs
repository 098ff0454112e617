// Stand-in for FarPoint Spread: where things lie in the grid, scroll bars, sheet tabs, and drawing.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    public partial class FpSpread
    {
        VScrollBar vbar;
        HScrollBar hbar;
        bool showV, showH, showTabs;
        Rectangle tabRect;
        bool syncingBars;
        const int TabHeight = 18;

        void InitChildren()
        {
            vbar = new VScrollBar { Visible = false, TabStop = false };
            hbar = new HScrollBar { Visible = false, TabStop = false };
            vbar.ValueChanged += (s, e) => { if (!syncingBars) SetTop(vbar.Value); };
            hbar.ValueChanged += (s, e) => { if (!syncingBars) SetLeft(hbar.Value); };
            Controls.Add(vbar);
            Controls.Add(hbar);
            InitEditor();
        }

        // ---- geometry ----------------------------------------------------------------------------------------------

        int BorderWidth => borderStyle == BorderStyle.None ? 0 : borderStyle == BorderStyle.FixedSingle ? 1 : 2;
        Rectangle Inner { get { var r = ClientRectangle; r.Inflate(-BorderWidth, -BorderWidth); return r; } }

        static int Sum(Axis a, int from, int to)
        {
            int w = 0;
            for (int i = Math.Max(0, from); i < Math.Min(to, a.Count); i++) w += a.Extent(i);
            return w;
        }

        int RowHeaderWidth(SheetView s) => s.Model.RowHeaderVisible ? Sum(s.Model.RowHeaderCols, 0, s.Model.RowHeaderCols.Count) : 0;
        int ColHeaderHeight(SheetView s) => s.Model.ColumnHeaderVisible ? Sum(s.Model.ColHeaderRows, 0, s.Model.ColHeaderRows.Count) : 0;
        int FooterHeight(SheetView s) => s.Model.ColumnFooterVisible ? Sum(s.Model.ColFooterRows, 0, s.Model.ColFooterRows.Count) : 0;
        int FrozenRows(SheetView s) => Math.Min(s.Model.FrozenRowCount, s.RowCount);
        int FrozenCols(SheetView s) => Math.Min(s.Model.FrozenColumnCount, s.ColumnCount);

        /// <summary>The area where the data cells show.</summary>
        Rectangle DataRect(SheetView s)
        {
            var inner = Inner;
            int left = inner.X + RowHeaderWidth(s), top = inner.Y + ColHeaderHeight(s);
            int right = inner.Right - (showV ? vbar.Width : 0);
            int bottom = inner.Bottom - (showH || showTabs ? Math.Max(hbar.Height, TabHeight) : 0) - FooterHeight(s);
            return new Rectangle(left, top, Math.Max(0, right - left), Math.Max(0, bottom - top));
        }

        /// <summary>Rows kept at the bottom of the view (FrozenTrailingRowCount).</summary>
        int TrailRows(SheetView s) => Math.Max(0, Math.Min(s.Model.FrozenTrailingRowCount, s.RowCount - FrozenRows(s)));
        /// <summary>End (exclusive) of the rows that scroll.</summary>
        int ScrollEnd(SheetView s) => s.RowCount - TrailRows(s);

        internal int TopRow => ActiveSheet == null ? 0 : Math.Max(FrozenRows(ActiveSheet), Math.Min(ActiveSheet.ViewTop, Math.Max(FrozenRows(ActiveSheet), ScrollEnd(ActiveSheet) - 1)));
        internal int LeftColumn => ActiveSheet == null ? 0 : Math.Max(FrozenCols(ActiveSheet), Math.Min(ActiveSheet.ViewLeft, Math.Max(FrozenCols(ActiveSheet), ActiveSheet.ColumnCount - 1)));

        /// <summary>Top of the trailing rows: right after the scrolled rows, at most at the bottom of the view.</summary>
        int TrailTop(SheetView s)
        {
            var d = DataRect(s);
            int fr = FrozenRows(s), end = ScrollEnd(s);
            int th = Sum(s.Model.Rows, end, s.RowCount);
            int content = d.Y + Sum(s.Model.Rows, 0, fr) + Sum(s.Model.Rows, TopRow, end);
            return Math.Max(d.Y + Sum(s.Model.Rows, 0, fr), Math.Min(d.Bottom - th, content));
        }

        /// <summary>The bands of rows (frozen, scrolled, trailing) with the part of the view each takes.</summary>
        List<(int from, int to, int y0, int y1)> RowBands(SheetView s)
        {
            var d = DataRect(s);
            int fr = FrozenRows(s), end = ScrollEnd(s);
            int fh = Math.Min(d.Height, Sum(s.Model.Rows, 0, fr));
            int tt = TrailTop(s);
            return new List<(int, int, int, int)>
            {
                (0, fr, d.Y, d.Y + fh),
                (TopRow, end, d.Y + fh, Math.Max(d.Y + fh, tt)),
                (end, s.RowCount, tt, Math.Min(d.Bottom, tt + Sum(s.Model.Rows, end, s.RowCount))),
            };
        }

        List<(int from, int to, int x0, int x1)> ColBands(SheetView s)
        {
            var d = DataRect(s);
            int fc = FrozenCols(s);
            int fw = Math.Min(d.Width, Sum(s.Model.Cols, 0, fc));
            // Only two column bands are built here (frozen columns, then the scrolled columns out
            // to the right edge), so this stub has no band of columns fixed at the right. Spread
            // has one, set by the sheet's FrozenTrailingColumnCount.
            return new List<(int, int, int, int)> { (0, fc, d.X, d.X + fw), (LeftColumn, s.ColumnCount, d.X + fw, d.Right) };
        }

        int ColX(SheetView s, int c)
        {
            var d = DataRect(s);
            int fc = FrozenCols(s);
            if (c < fc) return d.X + Sum(s.Model.Cols, 0, c);
            int x = d.X + Sum(s.Model.Cols, 0, fc);
            int left = LeftColumn;
            return c >= left ? x + Sum(s.Model.Cols, left, c) : x - Sum(s.Model.Cols, c, left);
        }

        int RowY(SheetView s, int r)
        {
            var d = DataRect(s);
            int fr = FrozenRows(s), end = ScrollEnd(s);
            if (r < fr) return d.Y + Sum(s.Model.Rows, 0, r);
            if (r >= end) return TrailTop(s) + Sum(s.Model.Rows, end, r);
            int y = d.Y + Sum(s.Model.Rows, 0, fr);
            int top = TopRow;
            return r >= top ? y + Sum(s.Model.Rows, top, r) : y - Sum(s.Model.Rows, r, top);
        }

        /// <summary>A data cell's rectangle (a span's whole rectangle for a spanned cell).</summary>
        internal Rectangle CellBounds(SheetView s, int r, int c)
        {
            if (r < 0 || c < 0 || r >= s.RowCount || c >= s.ColumnCount) return Rectangle.Empty;
            int rc = 1, cc = 1;
            var span = s.Model.Data.SpanAt(r, c);
            if (span != null) { r = span.Row; c = span.Column; rc = span.RowCount; cc = span.ColumnCount; }
            return new Rectangle(ColX(s, c), RowY(s, r), Sum(s.Model.Cols, c, c + cc), Sum(s.Model.Rows, r, r + rc));
        }

        /// <summary>The part of the data area in which the cell may show (its row band and column band).</summary>
        Rectangle RegionOf(SheetView s, int r, int c)
        {
            var rb = RowBands(s); var cb = ColBands(s);
            var rowBand = r < FrozenRows(s) ? rb[0] : r >= ScrollEnd(s) ? rb[2] : rb[1];
            var colBand = c < FrozenCols(s) ? cb[0] : cb[1];
            return Rectangle.FromLTRB(colBand.x0, rowBand.y0, Math.Max(colBand.x0, colBand.x1), Math.Max(rowBand.y0, rowBand.y1));
        }

        internal bool CellVisible(SheetView s, int r, int c)
        {
            if (r < 0 || c < 0 || r >= s.RowCount || c >= s.ColumnCount) return false;
            if (!s.Model.Rows.IsVisible(r) || !s.Model.Cols.IsVisible(c)) return false;
            var b = CellBounds(s, r, c);
            return b.Width > 0 && b.Height > 0 && RegionOf(s, r, c).IntersectsWith(b);
        }

        // ---- scrolling --------------------------------------------------------------------------------------------

        /// <summary>The largest first row that still fills the view to the end.</summary>
        int MaxTop(SheetView s)
        {
            var d = DataRect(s);
            int end = ScrollEnd(s);
            int avail = d.Height - Sum(s.Model.Rows, 0, FrozenRows(s)) - Sum(s.Model.Rows, end, s.RowCount);
            int r = end - 1, h = 0;
            while (r >= FrozenRows(s) && h + s.Model.Rows.Extent(r) <= avail) { h += s.Model.Rows.Extent(r); r--; }
            return Math.Max(FrozenRows(s), Math.Min(r + 1, end - 1));
        }

        int MaxLeft(SheetView s)
        {
            var d = DataRect(s);
            int avail = d.Width - Sum(s.Model.Cols, 0, FrozenCols(s));
            int c = s.ColumnCount - 1, w = 0;
            while (c >= FrozenCols(s) && w + s.Model.Cols.Extent(c) <= avail) { w += s.Model.Cols.Extent(c); c--; }
            return Math.Max(FrozenCols(s), Math.Min(c + 1, s.ColumnCount - 1));
        }

        void SetTop(int row)
        {
            var s = ActiveSheet;
            if (s == null) return;
            if (initDepth > 0) { s.ViewTop = row; return; }
            int old = TopRow;
            s.ViewTop = Math.Max(FrozenRows(s), Math.Min(row, MaxTop(s)));
            if (TopRow == old) return;
            SyncBars();
            PlaceEditor();
            Invalidate();
            TopChange?.Invoke(this, new TopChangeEventArgs(old, TopRow));
        }

        void SetLeft(int column)
        {
            var s = ActiveSheet;
            if (s == null) return;
            if (initDepth > 0) { s.ViewLeft = column; return; }
            int old = LeftColumn;
            s.ViewLeft = Math.Max(FrozenCols(s), Math.Min(column, MaxLeft(s)));
            if (LeftColumn == old) return;
            SyncBars();
            PlaceEditor();
            Invalidate();
            LeftChange?.Invoke(this, new LeftChangeEventArgs(old, LeftColumn));
        }

        void ShowCell(int row, int column, VerticalPosition vertical, HorizontalPosition horizontal)
        {
            var s = ActiveSheet;
            if (s == null || row < 0 || column < 0 || row >= s.RowCount || column >= s.ColumnCount) return;
            var d = DataRect(s);
            if (row >= FrozenRows(s) && row < ScrollEnd(s))
            {
                int avail = d.Height - Sum(s.Model.Rows, 0, FrozenRows(s)) - Sum(s.Model.Rows, ScrollEnd(s), s.RowCount);
                int top = TopRow;
                bool fits = row >= top && RowY(s, row) + s.Model.Rows.Extent(row) <= d.Bottom - Sum(s.Model.Rows, ScrollEnd(s), s.RowCount);
                if (vertical == VerticalPosition.Top || (vertical == VerticalPosition.Nearest && row < top)) top = row;
                else if (vertical == VerticalPosition.Bottom || (vertical == VerticalPosition.Nearest && !fits)) top = FirstFor(s.Model.Rows, row, avail, FrozenRows(s));
                else if (vertical == VerticalPosition.Center) top = FirstFor(s.Model.Rows, row, avail / 2 + s.Model.Rows.Extent(row) / 2, FrozenRows(s));
                SetTop(top);
            }
            if (column >= FrozenCols(s))
            {
                int avail = d.Width - Sum(s.Model.Cols, 0, FrozenCols(s));
                int left = LeftColumn;
                bool fits = column >= left && ColX(s, column) + s.Model.Cols.Extent(column) <= d.Right;
                if (horizontal == HorizontalPosition.Left || (horizontal == HorizontalPosition.Nearest && column < left)) left = column;
                else if (horizontal == HorizontalPosition.Right || (horizontal == HorizontalPosition.Nearest && !fits)) left = FirstFor(s.Model.Cols, column, avail, FrozenCols(s));
                else if (horizontal == HorizontalPosition.Center) left = FirstFor(s.Model.Cols, column, avail / 2 + s.Model.Cols.Extent(column) / 2, FrozenCols(s));
                SetLeft(left);
            }
        }

        /// <summary>The first index such that the run up to and including <paramref name="last"/> fits in <paramref name="avail"/>.</summary>
        static int FirstFor(Axis a, int last, int avail, int min)
        {
            int i = last, used = a.Extent(last);
            while (i - 1 >= min && used + a.Extent(i - 1) <= avail) { i--; used += a.Extent(i); }
            return i;
        }

        void UpdateLayout()
        {
            if (initDepth > 0) return;
            var s = ActiveSheet;
            var inner = Inner;
            showTabs = tabStripPolicy == TabStripPolicy.Always || (tabStripPolicy == TabStripPolicy.AsNeeded && sheets.Count(x => x.Visible) > 1);
            showV = showH = false;
            if (s != null)
            {
                for (int pass = 0; pass < 2; pass++)
                {
                    var d = DataRect(s);
                    bool needV = Sum(s.Model.Rows, 0, s.RowCount) > d.Height;
                    bool needH = Sum(s.Model.Cols, 0, s.ColumnCount) > d.Width;
                    showV = vPolicy == ScrollBarPolicy.Always || (vPolicy == ScrollBarPolicy.AsNeeded && needV);
                    showH = hPolicy == ScrollBarPolicy.Always || (hPolicy == ScrollBarPolicy.AsNeeded && needH);
                }
            }
            int barH = showH || showTabs ? Math.Max(hbar.Height, TabHeight) : 0;
            // This stub fixes the tab strip at two fifths of the inner width whenever the
            // horizontal bar shows. Spread sets that share by its TabStripRatio property, and the
            // user can change it by dragging the splitter between the tabs and the scroll bar.
            int tabW = showTabs ? (showH ? inner.Width * 2 / 5 : inner.Width - (showV ? vbar.Width : 0)) : 0;
            tabRect = showTabs ? new Rectangle(inner.X, inner.Bottom - barH, tabW, barH) : Rectangle.Empty;
            vbar.Visible = showV;
            hbar.Visible = showH;
            if (showV) vbar.SetBounds(inner.Right - vbar.Width, inner.Y, vbar.Width, inner.Height - barH);
            if (showH) hbar.SetBounds(inner.X + tabW, inner.Bottom - barH, inner.Width - tabW - (showV ? vbar.Width : 0), barH);
            if (s != null)
            {
                s.ViewTop = Math.Max(FrozenRows(s), Math.Min(s.ViewTop, MaxTop(s)));
                s.ViewLeft = Math.Max(FrozenCols(s), Math.Min(s.ViewLeft, MaxLeft(s)));
            }
            SyncBars();
            PlaceEditor();
            Invalidate();
        }

        void SyncBars()
        {
            var s = ActiveSheet;
            if (s == null) return;
            syncingBars = true;
            try
            {
                int fr = FrozenRows(s), maxTop = MaxTop(s);
                int page = Math.Max(1, ScrollEnd(s) - maxTop);
                vbar.Minimum = fr; vbar.SmallChange = 1; vbar.LargeChange = page;
                vbar.Maximum = Math.Max(fr, maxTop + page - 1);
                vbar.Value = Math.Max(vbar.Minimum, Math.Min(TopRow, maxTop));
                int fc = FrozenCols(s), maxLeft = MaxLeft(s);
                int hpage = Math.Max(1, s.ColumnCount - maxLeft);
                hbar.Minimum = fc; hbar.SmallChange = 1; hbar.LargeChange = hpage;
                hbar.Maximum = Math.Max(fc, maxLeft + hpage - 1);
                hbar.Value = Math.Max(hbar.Minimum, Math.Min(LeftColumn, maxLeft));
            }
            finally { syncingBars = false; }
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            if (vbar != null) UpdateLayout();
        }

        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); if (editor != null) editor.Font = Font; Invalidate(); }

        // ---- sheet tabs ---------------------------------------------------------------------------------------------

        IEnumerable<(int index, Rectangle rect)> Tabs()
        {
            // Tabs here are laid out from the strip's left edge, with no room kept for buttons.
            // Spread's tab strip has navigation buttons for moving between sheets when there are
            // more tabs than fit.
            int x = tabRect.X + 2;
            for (int i = 0; i < sheets.Count; i++)
            {
                if (!sheets[i].Visible) continue;
                int w = TextRenderer.MeasureText(sheets[i].SheetName ?? "", Font).Width + 12;
                yield return (i, new Rectangle(x, tabRect.Y, w, tabRect.Height - 1));
                x += w;
            }
        }

        // ---- drawing ----------------------------------------------------------------------------------------------

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            var s = ActiveSheet;
            var inner = Inner;
            using (var b = new SolidBrush(s != null ? s.Model.GrayAreaBackColor : BackColor)) g.FillRectangle(b, inner);
            if (s != null)
            {
                var d = DataRect(s);
                var rowBands = RowBands(s);
                var colBands = ColBands(s);
                foreach (var rb in rowBands)
                    foreach (var cb in colBands)
                        PaintBlock(g, s, VisibleRows(s, rb.from, rb.to), VisibleCols(s, cb.from, cb.to), Rectangle.FromLTRB(cb.x0, rb.y0, cb.x1, rb.y1));
                if (s.Model.ColumnHeaderVisible) PaintColumnHeader(g, s, colBands, d);
                if (s.Model.RowHeaderVisible) PaintRowHeader(g, s, rowBands, d);
                if (s.Model.ColumnHeaderVisible && s.Model.RowHeaderVisible)
                {
                    var corner = new Rectangle(inner.X, inner.Y, RowHeaderWidth(s), ColHeaderHeight(s));
                    var st = new StyleData(); st.FillFrom(s.Model.SheetCornerStyle);
                    PaintHeaderBox(g, corner, st.BackColor ?? SystemColors.Control, "", st, s);
                }
                if (s.Model.ColumnFooterVisible)
                {
                    var allCols = VisibleCols(s, 0, FrozenCols(s));
                    allCols.AddRange(VisibleCols(s, LeftColumn, s.ColumnCount));
                    PaintFooter(g, s, allCols, d);
                }

                // active cell frame
                if (s.RowCount > 0 && s.ColumnCount > 0 && CellVisible(s, s.ActiveRowIndex, s.ActiveColumnIndex))
                {
                    var r = CellBounds(s, s.ActiveRowIndex, s.ActiveColumnIndex);
                    var state = g.Save();
                    g.SetClip(RegionOf(s, s.ActiveRowIndex, s.ActiveColumnIndex));
                    if (focusRenderer != null) focusRenderer.Paint(g, r, Focused || editing);
                    else if (Focused || editing) using (var pen = new Pen(Color.Black, 2)) g.DrawRectangle(pen, r.X + 1, r.Y + 1, r.Width - 2, r.Height - 2);
                    g.Restore(state);
                }
            }
            if (showTabs) PaintTabs(g);
            if (showH && showV)
                using (var b = new SolidBrush(SystemColors.Control))
                    g.FillRectangle(b, vbar.Left, hbar.Top, vbar.Width, hbar.Height);
            if (borderStyle == BorderStyle.FixedSingle) ControlPaint.DrawBorder(g, ClientRectangle, Color.Black, ButtonBorderStyle.Solid);
            else if (borderStyle == BorderStyle.Fixed3D) ControlPaint.DrawBorder3D(g, ClientRectangle, Border3DStyle.Sunken);
            base.OnPaint(e);
        }

        static List<int> VisibleRows(SheetView s, int from, int to)
        {
            var res = new List<int>();
            for (int r = from; r < to && r < s.RowCount; r++) if (s.Model.Rows.IsVisible(r)) res.Add(r);
            return res;
        }

        static List<int> VisibleCols(SheetView s, int from, int to)
        {
            var res = new List<int>();
            for (int c = from; c < to && c < s.ColumnCount; c++) if (s.Model.Cols.IsVisible(c)) res.Add(c);
            return res;
        }

        void PaintBlock(Graphics g, SheetView s, List<int> rows, List<int> cols, Rectangle clip)
        {
            if (clip.Width <= 0 || clip.Height <= 0) return;
            var state = g.Save();
            g.SetClip(clip);
            var spansDone = new HashSet<CellRange>();
            foreach (var r in rows)
            {
                int y = RowY(s, r);
                if (y > clip.Bottom) break;
                if (y + s.Model.Rows.Extent(r) < clip.Top) continue;
                foreach (var c in cols)
                {
                    int x = ColX(s, c);
                    if (x > clip.Right) break;
                    if (x + s.Model.Cols.Extent(c) < clip.Left) continue;
                    var span = s.Model.Data.SpanAt(r, c);
                    if (span != null) { if (!spansDone.Add(span)) continue; }
                    PaintDataCell(g, s, span?.Row ?? r, span?.Column ?? c, CellBounds(s, r, c));
                }
            }
            g.Restore(state);
        }

        void PaintDataCell(Graphics g, SheetView s, int r, int c, Rectangle rect)
        {
            var st = s.Resolve(s.Model.Data, r, c);
            var cd = s.Model.Data.Find(r, c);
            var ct = st.CellType ?? SheetView.GeneralType;
            var back = st.BackColor ?? Color.White;
            if (back.IsEmpty) back = Color.White;
            using (var b = new SolidBrush(back)) g.FillRectangle(b, rect);
            bool selected = s.IsSelected(r, c) && !(r == s.ActiveRowIndex && c == s.ActiveColumnIndex && s.SelectionCount <= 1 && s.Model.OperationMode == OperationMode.Normal);
            if (selected) using (var b = new SolidBrush(s.Model.SelectionBackColor)) g.FillRectangle(b, rect);
            var fore = st.ForeColor ?? Color.Black;
            if (fore.IsEmpty) fore = Color.Black;
            if (selected && !s.Model.SelectionForeColor.IsEmpty) fore = s.Model.SelectionForeColor;
            var value = cd?.Value;
            if (ct.NegativeIsRed(value)) fore = Color.Red;
            var font = st.Font ?? Font;
            var cellRect = Rectangle.FromLTRB(rect.X, rect.Y, rect.Right - 1, rect.Bottom - 1);
            switch (ct.Kind)
            {
                case EditorKind.CheckBox:
                    {
                        var box = new Rectangle(0, 0, 13, 13);
                        box.X = AlignX(st.HAlign ?? CellHorizontalAlignment.Center, cellRect, box.Width);
                        box.Y = cellRect.Y + (cellRect.Height - box.Height) / 2;
                        // This stub draws only the bare box for a check box cell and no caption or
                        // true/false text beside it. Spread's CheckBoxCellType can show such text
                        // next to the box.
                        ControlPaint.DrawCheckBox(g, box, ButtonState.Flat | (CheckBoxCellType.IsChecked(value) ? ButtonState.Checked : ButtonState.Normal));
                        break;
                    }
                case EditorKind.Button:
                    {
                        var br = Rectangle.Inflate(cellRect, -1, -1);
                        if (br.Width > 4 && br.Height > 4)
                        {
                            var bt = (ButtonCellType)ct;
                            using (var b = new LinearGradientBrush(br, bt.ButtonColor, bt.ButtonColor2, LinearGradientMode.Vertical)) g.FillRectangle(b, br);
                            ControlPaint.DrawBorder3D(g, br, pressedButton == (r, c) ? Border3DStyle.Sunken : Border3DStyle.Raised);
                        }
                        var text = value == null || value is DBNull || value.ToString().Length == 0 ? ((ButtonCellType)ct).Text : value.ToString();
                        DrawText(g, text, font, fore, cellRect, st.HAlign ?? CellHorizontalAlignment.Center, st.VAlign ?? CellVerticalAlignment.Center);
                        break;
                    }
                default:
                    {
                        if (editing && r == editRow && c == editCol) break;
                        string text = ct is GeneralCellType ? GeneralCellType.FormatGeneral(value, cd?.ParseFormatInfo, cd?.ParseFormatString) : ct.Format(value);
                        var h = st.HAlign ?? CellHorizontalAlignment.General;
                        if (h == CellHorizontalAlignment.General)
                            h = ct is GeneralCellType ? (value != null && !(value is string) && !(value is bool) && !(value is DBNull) ? CellHorizontalAlignment.Right : CellHorizontalAlignment.Left) : ct.DefaultAlignment;
                        DrawText(g, text, font, fore, cellRect, h, st.VAlign ?? CellVerticalAlignment.Center);
                        break;
                    }
            }
            DrawGrid(g, s, rect);
            DrawBorder(g, st.Border, rect);
        }

        static int AlignX(CellHorizontalAlignment h, Rectangle r, int w) =>
            h == CellHorizontalAlignment.Left ? r.X + 2 : h == CellHorizontalAlignment.Right ? r.Right - w - 2 : r.X + (r.Width - w) / 2;

        static void DrawText(Graphics g, string text, Font font, Color color, Rectangle r, CellHorizontalAlignment h, CellVerticalAlignment v)
        {
            if (string.IsNullOrEmpty(text) || r.Width <= 2 || r.Height <= 0) return;
            using (var sf = new StringFormat(StringFormatFlags.NoWrap))
            using (var b = new SolidBrush(color))
            {
                sf.Trimming = StringTrimming.None;
                sf.Alignment = h == CellHorizontalAlignment.Right ? StringAlignment.Far : h == CellHorizontalAlignment.Center ? StringAlignment.Center : StringAlignment.Near;
                sf.LineAlignment = v == CellVerticalAlignment.Top ? StringAlignment.Near : v == CellVerticalAlignment.Bottom ? StringAlignment.Far : StringAlignment.Center;
                if (text.IndexOf('\n') >= 0) sf.FormatFlags = 0;
                var tr = new RectangleF(r.X + 2, r.Y, r.Width - 4, r.Height);
                var state = g.Save();
                // Text is clipped to its own cell rectangle here, so long text never spills into
                // the next cell. Spread lets text overflow into empty neighbouring cells when its
                // AllowCellOverflow property is set.
                g.IntersectClip(r);
                g.DrawString(text, font, b, tr, sf);
                g.Restore(state);
            }
        }

        static void DrawGrid(Graphics g, SheetView s, Rectangle rect)
        {
            var v = s.Model.VerticalGridLine;
            var h = s.Model.HorizontalGridLine;
            if (v != null && v.Visible) using (var p = new Pen(v.Color)) g.DrawLine(p, rect.Right - 1, rect.Y, rect.Right - 1, rect.Bottom - 1);
            if (h != null && h.Visible) using (var p = new Pen(h.Color)) g.DrawLine(p, rect.X, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1);
        }

        static void DrawBorder(Graphics g, ComplexBorder border, Rectangle r)
        {
            if (border == null) return;
            void Side(ComplexBorderSide side, int x1, int y1, int x2, int y2, int dx, int dy)
            {
                if (side == null || !side.Visible) return;
                using (var p = new Pen(side.Color.IsEmpty ? Color.Black : side.Color))
                {
                    g.DrawLine(p, x1, y1, x2, y2);
                    if (side.Style == ComplexBorderSideStyle.DoubleLine) g.DrawLine(p, x1 + dx * 2, y1 + dy * 2, x2 + dx * 2, y2 + dy * 2);
                }
            }
            Side(border.Left, r.X, r.Y, r.X, r.Bottom - 1, 1, 0);
            Side(border.Top, r.X, r.Y, r.Right - 1, r.Y, 0, 1);
            Side(border.Right, r.Right - 1, r.Y, r.Right - 1, r.Bottom - 1, -1, 0);
            Side(border.Bottom, r.X, r.Bottom - 1, r.Right - 1, r.Bottom - 1, 0, -1);
        }

        void PaintHeaderBox(Graphics g, Rectangle r, Color back, string text, StyleData st, SheetView s)
        {
            if (r.Width <= 0 || r.Height <= 0) return;
            if (back.IsEmpty) back = SystemColors.Control;
            using (var b = new SolidBrush(back)) g.FillRectangle(b, r);
            using (var p = new Pen(ControlPaint.Dark(back))) { g.DrawLine(p, r.Right - 1, r.Y, r.Right - 1, r.Bottom - 1); g.DrawLine(p, r.X, r.Bottom - 1, r.Right - 1, r.Bottom - 1); }
            using (var p = new Pen(ControlPaint.LightLight(back))) { g.DrawLine(p, r.X, r.Y, r.Right - 2, r.Y); g.DrawLine(p, r.X, r.Y, r.X, r.Bottom - 2); }
            var fore = st.ForeColor ?? SystemColors.ControlText;
            if (fore.IsEmpty) fore = SystemColors.ControlText;
            var font = st.Font ?? (s.Model.Skin != null && s.Model.Skin.HeaderFontBold ? new Font(Font, FontStyle.Bold) : Font);
            var h = st.HAlign ?? CellHorizontalAlignment.Center;
            if (h == CellHorizontalAlignment.General) h = CellHorizontalAlignment.Center;
            var v = st.VAlign ?? CellVerticalAlignment.Center;
            if (v == CellVerticalAlignment.General) v = CellVerticalAlignment.Center;
            DrawText(g, text, font, fore, r, h, v);
        }

        static string ColumnLetters(int c)
        {
            var sb = "";
            for (c++; c > 0; c = (c - 1) / 26) sb = (char)('A' + (c - 1) % 26) + sb;
            return sb;
        }

        string HeaderText(SheetView s, Area area, int r, int c, bool columnHeader)
        {
            var cd = area.Find(r, c);
            if (cd?.Value != null && !(cd.Value is DBNull)) return cd.Value.ToString();     // a value set to "" shows blank
            if (columnHeader)
            {
                if (r != area.RowAxis.Count - 1) return "";
                var label = s.Model.Cols.Items[c].Label;
                if (!string.IsNullOrEmpty(label)) return label;
                var auto = s.Model.ColumnHeaderAutoText;
                if (auto == HeaderAutoText.Blank) return "";
                bool numbers = auto == HeaderAutoText.Numbers || (auto == HeaderAutoText.Letters && s.Model.ReferenceStyle == ReferenceStyle.R1C1);
                return numbers ? (c + 1).ToString() : ColumnLetters(c);
            }
            else
            {
                if (c != area.ColAxis.Count - 1) return "";
                var label = s.Model.Rows.Items[r].Label;
                if (!string.IsNullOrEmpty(label)) return label;
                var auto = s.Model.RowHeaderAutoText;
                return auto == HeaderAutoText.Blank ? "" : auto == HeaderAutoText.Letters ? ColumnLetters(r) : (r + 1).ToString();
            }
        }

        void PaintColumnHeader(Graphics g, SheetView s, List<(int from, int to, int x0, int x1)> colBands, Rectangle d)
        {
            var area = s.Model.ColHeader;
            int y0 = Inner.Y;
            foreach (var cb in colBands)
            {
                var clip = Rectangle.FromLTRB(cb.x0, y0, cb.x1, d.Y);
                if (clip.Width <= 0 || clip.Height <= 0) continue;
                var cols = VisibleCols(s, cb.from, cb.to);
                var state = g.Save();
                g.SetClip(clip);
                var done = new HashSet<CellRange>();
                for (int hr = 0; hr < area.RowAxis.Count; hr++)
                {
                    if (area.RowAxis.Extent(hr) <= 0) continue;
                    foreach (var c in cols)
                    {
                        if (ColX(s, c) > clip.Right) break;
                        var span = area.SpanAt(hr, c);
                        int ar = hr, ac = c, rc = 1, cc = 1;
                        if (span != null) { if (!done.Add(span)) continue; ar = span.Row; ac = span.Column; rc = span.RowCount; cc = span.ColumnCount; }
                        var rect = new Rectangle(ColX(s, ac), y0 + Sum(area.RowAxis, 0, ar), Sum(s.Model.Cols, ac, ac + cc), Sum(area.RowAxis, ar, ar + rc));
                        var st = s.Resolve(area, ar, ac);
                        PaintHeaderBox(g, rect, st.BackColor ?? SystemColors.Control, HeaderText(s, area, ar, ac, true), st, s);
                    }
                }
                g.Restore(state);
            }
        }

        void PaintRowHeader(Graphics g, SheetView s, List<(int from, int to, int y0, int y1)> rowBands, Rectangle d)
        {
            var area = s.Model.RowHeader;
            int x0 = Inner.X;
            foreach (var rb in rowBands)
            {
                var clip = Rectangle.FromLTRB(x0, rb.y0, d.X, rb.y1);
                if (clip.Width <= 0 || clip.Height <= 0) continue;
                var state = g.Save();
                g.SetClip(clip);
                var done = new HashSet<CellRange>();
                foreach (var r in VisibleRows(s, rb.from, rb.to))
                {
                    if (RowY(s, r) > clip.Bottom) break;
                    for (int hc = 0; hc < area.ColAxis.Count; hc++)
                    {
                        if (area.ColAxis.Extent(hc) <= 0) continue;
                        var span = area.SpanAt(r, hc);
                        int ar = r, ac = hc, rc = 1, cc = 1;
                        if (span != null) { if (!done.Add(span)) continue; ar = span.Row; ac = span.Column; rc = span.RowCount; cc = span.ColumnCount; }
                        var rect = new Rectangle(x0 + Sum(area.ColAxis, 0, ac), RowY(s, ar), Sum(area.ColAxis, ac, ac + cc), Sum(s.Model.Rows, ar, ar + rc));
                        var st = s.Resolve(area, ar, ac);
                        PaintHeaderBox(g, rect, st.BackColor ?? SystemColors.Control, HeaderText(s, area, ar, ac, false), st, s);
                    }
                }
                g.Restore(state);
            }
        }

        void PaintFooter(Graphics g, SheetView s, List<int> cols, Rectangle d)
        {
            var area = s.Model.ColFooter;
            int y = d.Bottom;
            for (int fr = 0; fr < area.RowAxis.Count; fr++)
            {
                int h = area.RowAxis.Extent(fr);
                foreach (var c in cols)
                {
                    var st = s.Resolve(area, fr, c);
                    var cd = area.Find(fr, c);
                    PaintHeaderBox(g, new Rectangle(ColX(s, c), y, s.Model.Cols.Extent(c), h), st.BackColor ?? SystemColors.Control, cd?.Value?.ToString() ?? "", st, s);
                }
                y += h;
            }
        }

        void PaintTabs(Graphics g)
        {
            using (var b = new SolidBrush(SystemColors.Control)) g.FillRectangle(b, tabRect);
            foreach (var (i, r) in Tabs())
            {
                if (r.X > tabRect.Right) break;
                var tab = i == activeSheetIndex ? TabStrip.ActiveSheetTab : TabStrip.DefaultSheetTab;
                using (var b = new SolidBrush(tab.BackColor)) g.FillRectangle(b, r);
                g.DrawRectangle(SystemPens.ControlDark, r);
                TextRenderer.DrawText(g, sheets[i].SheetName ?? "", Font, r, tab.ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine);
            }
        }
    }
}
