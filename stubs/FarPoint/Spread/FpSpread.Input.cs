// Stand-in for FarPoint Spread: the user's side of the grid: moving the active cell, keys, mouse, and editing a
// cell in a text box laid over it.
using System;
using System.Drawing;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    public partial class FpSpread
    {
        /// <summary>The text box that edits a cell; it takes Enter, Escape, Tab and arrows so the grid can handle them.</summary>
        sealed class CellEditor : TextBox
        {
            protected override bool IsInputKey(Keys keyData)
            {
                switch (keyData & Keys.KeyCode)
                {
                    case Keys.Enter: case Keys.Escape: case Keys.Tab: case Keys.Up: case Keys.Down: return true;
                }
                return base.IsInputKey(keyData);
            }
        }

        CellEditor editor;
        bool editing;
        int editRow, editCol;
        (int, int) pressedButton = (-1, -1);
        ToolTip tip;
        int resizeCol = -1, resizeRow = -1, resizeStart, resizeOrig;
        bool selecting;
        int anchorRow, anchorCol;
        int activeRow;      // the row the grid itself last made active
        Keys clickKeys;

        void InitEditor()
        {
            editor = new CellEditor { Visible = false, BorderStyle = BorderStyle.None, Multiline = false };
            editor.KeyDown += (s, e) => HandleKey(e, true);
            editor.KeyPress += (s, e) =>
            {
                if (!editing || char.IsControl(e.KeyChar)) return;
                var ct = ActiveSheet?.CellTypeAt(editRow, editCol);
                if (ct != null && !ct.Accepts(e.KeyChar)) e.Handled = true;
            };
            Controls.Add(editor);
        }

        // ---- editing ------------------------------------------------------------------------------------------------

        void PlaceEditor()
        {
            if (!editing || editor == null) return;
            var s = ActiveSheet;
            if (s == null || !CellVisible(s, editRow, editCol)) { editor.Visible = false; return; }
            var r = Rectangle.Intersect(CellBounds(s, editRow, editCol), RegionOf(s, editRow, editCol));
            r = Rectangle.FromLTRB(r.X + 2, r.Y + 2, r.Right - 3, r.Bottom - 3);
            int h = editor.PreferredHeight;
            editor.SetBounds(r.X, r.Y + Math.Max(0, (r.Height - h) / 2), Math.Max(1, r.Width), Math.Min(Math.Max(1, r.Height), h));
            editor.Visible = true;
        }

        /// <summary>Opens the editor on the active cell: with <paramref name="text"/> in place of the value, or with the value.</summary>
        bool StartCellEditing(string text, bool replace)
        {
            var s = ActiveSheet;
            if (s == null || editing || s.RowCount == 0 || s.ColumnCount == 0) return false;
            int r = s.ActiveRowIndex, c = s.ActiveColumnIndex;
            if (!s.IsEditable(r, c)) return false;
            var ct = s.CellTypeAt(r, c);
            // Only cells whose type edits as text open an editor in this stub; in Spread, other
            // editable cell types, such as combo box cells, open their own editing controls.
            if (ct.Kind != EditorKind.Text) return false;
            ShowCell(r, c, VerticalPosition.Nearest, HorizontalPosition.Nearest);
            var st = s.Resolve(s.Model.Data, r, c);
            var cd = s.Model.Data.Find(r, c);
            editRow = r; editCol = c;
            editor.MaxLength = ct.EditMaxLength > 0 ? ct.EditMaxLength : 32767;
            editor.PasswordChar = ct.EditPasswordChar;
            editor.Font = st.Font ?? Font;
            var back = st.BackColor ?? Color.White;
            editor.BackColor = back.IsEmpty ? Color.White : back;
            var h = st.HAlign ?? ct.DefaultAlignment;
            editor.TextAlign = h == CellHorizontalAlignment.Right ? HorizontalAlignment.Right : h == CellHorizontalAlignment.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left;
            editing = true;
            editor.Text = replace ? text ?? "" : (ct is GeneralCellType ? GeneralCellType.FormatGeneral(cd?.Value, cd?.ParseFormatInfo, cd?.ParseFormatString) : ct.EditText(cd?.Value));
            PlaceEditor();
            FocusInside(editor);
            editor.SelectionStart = editor.TextLength;
            Invalidate();
            return true;
        }

        /// <summary>Closes the editor; with <paramref name="commit"/> the typed text becomes the cell's value when it
        /// fits the cell type (otherwise the old value stays and false is returned).</summary>
        bool EndEdit(bool commit)
        {
            if (!editing) return true;
            var s = ActiveSheet;
            bool ok = true, changed = false;
            if (commit && s != null && editRow < s.RowCount && editCol < s.ColumnCount)
            {
                var ct = s.CellTypeAt(editRow, editCol);
                var cd = s.Model.Data.Get(editRow, editCol);
                try
                {
                    object v = ct is GeneralCellType ? (object)editor.Text : ct.Parse(editor.Text);
                    if (ct is NumberCellType n && !n.InRange(v)) throw new FormatException("out of range");
                    if (!Equals(v, cd.Value) && !(BaseCellType.IsBlank(v) && BaseCellType.IsBlank(cd.Value)))
                    {
                        cd.Value = v;
                        changed = true;
                    }
                }
                catch (FormatException) { ok = false; }
            }
            bool hadFocus = editor.Focused;
            editing = false;
            if (hadFocus) FocusInside(this);
            editor.Visible = false;
            Invalidate();
            return ok;
        }

        // ---- the active cell ------------------------------------------------------------------------------------------

        /// <summary>Moves the active cell as the user does: LeaveCell (which may cancel), then EnterCell.</summary>
        bool MoveActive(int row, int column) => MoveOrClick(row, column, null);

        /// <summary>MoveActive, for a click with the keys held (<paramref name="click"/>), which in MultiSelect or
        /// ExtendedSelect chooses rows as ClickRows says.</summary>
        bool MoveOrClick(int row, int column, Keys? click)
        {
            var s = ActiveSheet;
            if (s == null || row < 0 || column < 0 || row >= s.RowCount || column >= s.ColumnCount) return false;
            int oldRow = s.ActiveRowIndex, oldCol = s.ActiveColumnIndex;
            if (oldRow != activeRow) anchorRow = activeRow = oldRow;   // the program moved the active cell: Shift extends from it
            if (editing) EndEdit(true);
            var mode = s.Model.OperationMode;
            bool rows = click != null && (mode == OperationMode.MultiSelect || mode == OperationMode.ExtendedSelect);
            if (row == oldRow && column == oldCol)
            {
                if (rows) { ClickRows(s, row, click.Value); Invalidate(); }
                ShowCell(row, column, VerticalPosition.Nearest, HorizontalPosition.Nearest);
                return true;
            }
            var leave = new LeaveCellEventArgs(oldRow, oldCol, row, column);
            LeaveCell?.Invoke(this, leave);
            if (leave.Cancel) return false;
            s.Model.ActiveRow = activeRow = row;
            s.Model.ActiveColumn = column;
            if (rows) ClickRows(s, row, click.Value);
            else
            {
                anchorRow = row;
                s.Model.Selections.Clear();
                if (mode == OperationMode.RowMode || mode == OperationMode.SingleSelect || mode == OperationMode.MultiSelect || mode == OperationMode.ExtendedSelect)
                {
                    s.Model.Selections.Add(new CellRange(row, -1, 1, -1));
                    RaiseSelectionChanged(s, s.Model.Selections[0]);
                }
            }
            ShowCell(row, column, VerticalPosition.Nearest, HorizontalPosition.Nearest);
            Invalidate();
            EnterCell?.Invoke(this, new EnterCellEventArgs(row, column));
            return true;
        }

        /// <summary>The rows a click chooses: in ExtendedSelect the row alone, with Ctrl the row added or taken out (the others
        /// stay), with Shift the rows from the last row clicked without Shift (or made active by the program) to this one; in
        /// MultiSelect each click adds the row or takes it out.</summary>
        void ClickRows(SheetView s, int row, Keys keys)
        {
            var range = new CellRange(row, -1, 1, -1);
            bool extended = s.Model.OperationMode == OperationMode.ExtendedSelect;
            if (extended && (keys & Keys.Shift) != 0)
            {
                int from = Math.Min(anchorRow, s.RowCount - 1);
                range = new CellRange(Math.Min(from, row), -1, Math.Abs(row - from) + 1, -1);
                s.Model.Selections.Clear();
            }
            else
            {
                anchorRow = row;
                if (extended && (keys & Keys.Control) == 0) s.Model.Selections.Clear();
                else if (s.Model.Selections.Exists(x => x.Row < 0 || (row >= x.Row && row < x.Row + x.RowCount)))
                {
                    s.RemoveSelection(row, -1, 1, -1);
                    RaiseSelectionChanged(s, range);
                    return;
                }
            }
            s.Model.Selections.Add(range);
            RaiseSelectionChanged(s, range);
        }

        bool Focusable(SheetView s, int r, int c, bool tab)
        {
            if (!s.Model.Rows.IsVisible(r) || !s.Model.Cols.IsVisible(c)) return false;
            var span = s.Model.Data.SpanAt(r, c);
            if (span != null && (span.Row != r || span.Column != c)) return false;
            var st = s.Resolve(s.Model.Data, r, c);
            return (st.CanFocus ?? true) && (!tab || (st.TabStop ?? true));
        }

        /// <summary>Carries out a mapped action; false when it did nothing (for Tab: the end of the sheet).</summary>
        bool DoAction(object action)
        {
            var s = ActiveSheet;
            if (s == null || action == null || action == SpreadActions.None) return false;
            int r = s.ActiveRowIndex, c = s.ActiveColumnIndex, rows = s.RowCount, cols = s.ColumnCount;
            if (rows == 0 || cols == 0) return false;
            if (action == SpreadActions.StartEditing) return StartCellEditing(null, false);
            if (action == SpreadActions.StopEditing) { if (editing) EndEdit(true); return true; }
            if (action == SpreadActions.CancelEditing) { if (editing) EndEdit(false); return true; }
            if (action == SpreadActions.ClearCell)
            {
                if (editing || !s.IsEditable(r, c)) return false;
                var cd = s.Model.Data.Find(r, c);
                if (cd?.Value != null) { cd.Value = null; Invalidate(); }
                return true;
            }
            if (action == SpreadActions.MoveToNextRow) { for (int i = r + 1; i < rows; i++) if (Focusable(s, i, c, false)) return MoveActive(i, c); return false; }
            if (action == SpreadActions.MoveToPreviousRow) { for (int i = r - 1; i >= 0; i--) if (Focusable(s, i, c, false)) return MoveActive(i, c); return false; }
            if (action == SpreadActions.MoveToNextColumn) { for (int j = c + 1; j < cols; j++) if (Focusable(s, r, j, false)) return MoveActive(r, j); return false; }
            if (action == SpreadActions.MoveToPreviousColumn) { for (int j = c - 1; j >= 0; j--) if (Focusable(s, r, j, false)) return MoveActive(r, j); return false; }
            if (action == SpreadActions.MoveToFirstColumn) { for (int j = 0; j < cols; j++) if (Focusable(s, r, j, false)) return MoveActive(r, j); return false; }
            if (action == SpreadActions.MoveToLastColumn) { for (int j = cols - 1; j >= 0; j--) if (Focusable(s, r, j, false)) return MoveActive(r, j); return false; }
            if (action == SpreadActions.MoveToFirstRow) { for (int i = 0; i < rows; i++) if (Focusable(s, i, c, false)) return MoveActive(i, c); return false; }
            if (action == SpreadActions.MoveToLastRow) { for (int i = rows - 1; i >= 0; i--) if (Focusable(s, i, c, false)) return MoveActive(i, c); return false; }
            if (action == SpreadActions.MoveToNextColumnWrap)
            {
                for (int k = r * cols + c + 1; k < rows * cols; k++) if (Focusable(s, k / cols, k % cols, true)) return MoveActive(k / cols, k % cols);
                return false;
            }
            if (action == SpreadActions.MoveToPreviousColumnWrap)
            {
                for (int k = r * cols + c - 1; k >= 0; k--) if (Focusable(s, k / cols, k % cols, true)) return MoveActive(k / cols, k % cols);
                return false;
            }
            if (action == SpreadActions.MoveToNextPageOfRows || action == SpreadActions.MoveToPreviousPageOfRows)
            {
                int page = Math.Max(1, s.RowCount - MaxTop(s));
                int target = action == SpreadActions.MoveToNextPageOfRows ? Math.Min(rows - 1, r + page) : Math.Max(0, r - page);
                SetTop(TopRow + (target - r));
                return MoveActive(target, c);
            }
            return false;
        }

        // ---- keys ------------------------------------------------------------------------------------------------------

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Up: case Keys.Down: case Keys.Left: case Keys.Right: case Keys.Enter: case Keys.Escape:
                case Keys.PageUp: case Keys.PageDown: case Keys.Home: case Keys.End: case Keys.F2: case Keys.Delete:
                    return true;
                case Keys.Tab:
                    return (keyData & Keys.Control) == 0;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e) => HandleKey(e, false);

        void HandleKey(KeyEventArgs e, bool fromEditor)
        {
            base.OnKeyDown(e);
            if (e.Handled) return;
            var action = GetInputMap(fromEditor ? InputMapMode.WhenAncestorOfFocused : InputMapMode.WhenFocused).Get(new Keystroke(e.KeyCode, e.Modifiers));
            if (action == null) return;
            bool done = DoAction(action);
            if (!done && e.KeyCode == Keys.Tab)
            {
                if (editing) EndEdit(true);
                Parent?.SelectNextControl(this, (e.Modifiers & Keys.Shift) == 0, true, true, true);
            }
            e.Handled = true;
            e.SuppressKeyPress = true;
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            var s = ActiveSheet;
            if (e.Handled || editing || s == null || s.RowCount == 0 || s.ColumnCount == 0 || char.IsControl(e.KeyChar)) return;
            int r = s.ActiveRowIndex, c = s.ActiveColumnIndex;
            var ct = s.CellTypeAt(r, c);
            if (ct.Kind == EditorKind.Text)
            {
                if (ct.Accepts(e.KeyChar) && StartCellEditing(e.KeyChar.ToString(), true)) e.Handled = true;
            }
            else if (e.KeyChar == ' ' && s.IsEditable(r, c))
            {
                ClickButtonCell(s, r, c);
                e.Handled = true;
            }
        }

        /// <summary>A click on a check box (toggles it) or button cell: ButtonClicked, and Change for a check box.</summary>
        void ClickButtonCell(SheetView s, int r, int c)
        {
            var ct = s.CellTypeAt(r, c);
            if (ct.Kind == EditorKind.CheckBox)
            {
                var cd = s.Model.Data.Get(r, c);
                cd.Value = !CheckBoxCellType.IsChecked(cd.Value);
                Invalidate();
                ButtonClicked?.Invoke(this, new EditorNotifyEventArgs(null, r, c));
            }
            else if (ct.Kind == EditorKind.Button)
                ButtonClicked?.Invoke(this, new EditorNotifyEventArgs(null, r, c));
        }

        bool focusInside;

        /// <summary>Moves the focus between the grid and its editor without Leave/Enter of the grid.</summary>
        void FocusInside(Control target)
        {
            focusInside = true;
            try { target.Focus(); }
            finally { focusInside = false; }
        }

        protected override void OnEnter(EventArgs e) { if (!focusInside) base.OnEnter(e); }
        protected override void OnLeave(EventArgs e) { if (!focusInside) base.OnLeave(e); }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }
        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Invalidate(); }

        // ---- mouse -----------------------------------------------------------------------------------------------------

        enum HitArea { None, Data, ColumnHeader, RowHeader, Corner, Tabs }

        HitArea HitTest(Point p, out int row, out int col)
        {
            row = col = -1;
            var s = ActiveSheet;
            if (s == null) return HitArea.None;
            if (showTabs && tabRect.Contains(p))
            {
                foreach (var (i, r) in Tabs()) if (r.Contains(p)) { row = i; return HitArea.Tabs; }
                return HitArea.None;
            }
            var d = DataRect(s);
            var inner = Inner;
            bool inCols = p.X >= d.X && p.X < d.Right, inRows = p.Y >= d.Y && p.Y < d.Bottom;
            if (inCols) col = ColumnAt(s, p.X, d);
            if (inRows) row = RowAt(s, p.Y, d);
            if (inCols && inRows) return row >= 0 && col >= 0 ? HitArea.Data : HitArea.None;
            if (inCols && p.Y >= inner.Y && p.Y < d.Y)
            {
                int y = inner.Y;
                for (int hr = 0; hr < s.Model.ColHeaderRows.Count; hr++) { y += s.Model.ColHeaderRows.Extent(hr); if (p.Y < y) { row = hr; break; } }
                return col >= 0 ? HitArea.ColumnHeader : HitArea.None;
            }
            if (inRows && p.X >= inner.X && p.X < d.X)
            {
                int x = inner.X;
                for (int hc = 0; hc < s.Model.RowHeaderCols.Count; hc++) { x += s.Model.RowHeaderCols.Extent(hc); if (p.X < x) { col = hc; break; } }
                return row >= 0 ? HitArea.RowHeader : HitArea.None;
            }
            if (p.X < d.X && p.Y < d.Y && p.X >= inner.X && p.Y >= inner.Y) return HitArea.Corner;
            return HitArea.None;
        }

        int ColumnAt(SheetView s, int x, Rectangle d)
        {
            foreach (var cb in ColBands(s))
            {
                if (x < cb.x0 || x >= cb.x1) continue;
                for (int c = cb.from; c < cb.to; c++)
                {
                    int cx = ColX(s, c), w = s.Model.Cols.Extent(c);
                    if (cx > cb.x1) break;
                    if (w > 0 && x >= cx && x < cx + w) return c;
                }
            }
            return -1;
        }

        int RowAt(SheetView s, int y, Rectangle d)
        {
            foreach (var rb in RowBands(s))
            {
                if (y < rb.y0 || y >= rb.y1) continue;
                for (int r = rb.from; r < rb.to; r++)
                {
                    int ry = RowY(s, r), h = s.Model.Rows.Extent(r);
                    if (ry > rb.y1) break;
                    if (h > 0 && y >= ry && y < ry + h) return r;
                }
            }
            return -1;
        }

        /// <summary>The column whose right edge is under the mouse in the column header (for resizing), or -1.</summary>
        int ColumnEdgeAt(SheetView s, Point p)
        {
            var d = DataRect(s);
            if (!s.Model.ColumnHeaderVisible || p.Y < Inner.Y || p.Y >= d.Y) return -1;
            for (int c = 0; c < s.ColumnCount; c++)
            {
                if (!s.Model.Cols.IsVisible(c)) continue;
                int right = ColX(s, c) + s.Model.Cols.Extent(c);
                if (Math.Abs(p.X - right) <= 2 && right >= d.X && right <= d.Right) return s.Model.Cols.IsResizable(c) ? c : -1;
            }
            return -1;
        }

        int RowEdgeAt(SheetView s, Point p)
        {
            var d = DataRect(s);
            if (!s.Model.RowHeaderVisible || p.X < Inner.X || p.X >= d.X) return -1;
            for (int r = 0; r < s.RowCount; r++)
            {
                if (!s.Model.Rows.IsVisible(r)) continue;
                int bottom = RowY(s, r) + s.Model.Rows.Extent(r);
                if (bottom > d.Bottom + 2) break;
                if (Math.Abs(p.Y - bottom) <= 2 && bottom >= d.Y) return s.Model.Rows.IsResizable(r) ? r : -1;
            }
            return -1;
        }

        /// <summary>A click on the grid raises MouseDown before the grid takes the focus (and raises Enter). The keys held
        /// at a left click come with its message (MK_SHIFT, MK_CONTROL).</summary>
        protected override void WndProc(ref Message m)
        {
            const int WM_LBUTTONDOWN = 0x201, WM_LBUTTONDBLCLK = 0x203, WM_RBUTTONDOWN = 0x204, WM_MBUTTONDOWN = 0x207;
            if (m.Msg == WM_LBUTTONDOWN || m.Msg == WM_LBUTTONDBLCLK)
            {
                int wp = (int)(long)m.WParam;
                clickKeys = ((wp & 4) != 0 ? Keys.Shift : Keys.None) | ((wp & 8) != 0 ? Keys.Control : Keys.None);
            }
            if ((m.Msg == WM_LBUTTONDOWN || m.Msg == WM_RBUTTONDOWN || m.Msg == WM_MBUTTONDOWN) && !ContainsFocus)
            {
                SetStyle(ControlStyles.Selectable, false);
                try { base.WndProc(ref m); }
                finally { SetStyle(ControlStyles.Selectable, true); }
                return;
            }
            base.WndProc(ref m);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            SetStyle(ControlStyles.Selectable, true);
            var s = ActiveSheet;
            if (!Focused && !editor.Focused) Focus();
            if (s == null) return;
            if (e.Button == MouseButtons.Left)
            {
                resizeCol = ColumnEdgeAt(s, e.Location);
                if (resizeCol >= 0) { if (editing) EndEdit(true); resizeStart = e.X; resizeOrig = s.Model.Cols.Extent(resizeCol); Capture = true; return; }
                resizeRow = RowEdgeAt(s, e.Location);
                if (resizeRow >= 0) { if (editing) EndEdit(true); resizeStart = e.Y; resizeOrig = s.Model.Rows.Extent(resizeRow); Capture = true; return; }
            }
            var hit = HitTest(e.Location, out int row, out int col);
            switch (hit)
            {
                case HitArea.Tabs:
                    if (e.Button == MouseButtons.Left) ActiveSheetIndex = row;
                    break;
                case HitArea.Data:
                    {
                        var span = s.Model.Data.SpanAt(row, col);
                        if (span != null) { row = span.Row; col = span.Column; }
                        if (e.Button == MouseButtons.Left)
                        {
                            if (!Focusable(s, row, col, false)) break;
                            if (!MoveOrClick(row, col, clickKeys)) break;
                            if ((SelectionBlockOptions & SelectionBlockOptions.Cells) != 0 && s.Model.OperationMode == OperationMode.Normal)
                            {
                                selecting = true; anchorRow = row; anchorCol = col; Capture = true;
                            }
                        }
                        var click = new CellClickEventArgs(row, col, e.X, e.Y, e.Button, false, false);
                        CellClick?.Invoke(this, click);
                        if (!click.Cancel && e.Button == MouseButtons.Left && s.IsEditable(row, col))
                        {
                            var kind = s.CellTypeAt(row, col).Kind;
                            if (kind == EditorKind.CheckBox) ClickButtonCell(s, row, col);
                            else if (kind == EditorKind.Button) { pressedButton = (row, col); Capture = true; Invalidate(); }
                        }
                        break;
                    }
                case HitArea.ColumnHeader:
                    if (e.Button == MouseButtons.Left && (SelectionBlockOptions & SelectionBlockOptions.Columns) != 0 && s.RowCount > 0)
                    {
                        if (MoveActive(Math.Max(0, s.ActiveRowIndex), col))
                        {
                            s.Model.Selections.Clear();
                            s.Model.Selections.Add(new CellRange(-1, col, -1, 1));
                            RaiseSelectionChanged(s, s.Model.Selections[0]);
                        }
                    }
                    CellClick?.Invoke(this, new CellClickEventArgs(row, col, e.X, e.Y, e.Button, true, false));
                    break;
                case HitArea.RowHeader:
                    if (e.Button == MouseButtons.Left && (SelectionBlockOptions & SelectionBlockOptions.Rows) != 0 && s.ColumnCount > 0)
                    {
                        var mode = s.Model.OperationMode;
                        if (MoveOrClick(row, Math.Max(0, s.ActiveColumnIndex), clickKeys) && mode != OperationMode.MultiSelect && mode != OperationMode.ExtendedSelect)
                        {
                            s.Model.Selections.Clear();
                            s.Model.Selections.Add(new CellRange(row, -1, 1, -1));
                            RaiseSelectionChanged(s, s.Model.Selections[0]);
                        }
                    }
                    CellClick?.Invoke(this, new CellClickEventArgs(row, col, e.X, e.Y, e.Button, false, true));
                    break;
            }
            Invalidate();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var s = ActiveSheet;
            if (s == null) return;
            if (resizeCol >= 0 && resizeCol < s.ColumnCount)
            {
                s.Model.Cols.Items[resizeCol].Size = Math.Max(0, resizeOrig + e.X - resizeStart);
                UpdateLayout();
                return;
            }
            if (resizeRow >= 0 && resizeRow < s.RowCount)
            {
                s.Model.Rows.Items[resizeRow].Size = Math.Max(0, resizeOrig + e.Y - resizeStart);
                UpdateLayout();
                return;
            }
            if (selecting && e.Button == MouseButtons.Left)
            {
                var d = DataRect(s);
                int r = RowAt(s, Math.Max(d.Y, Math.Min(d.Bottom - 1, e.Y)), d), c = ColumnAt(s, Math.Max(d.X, Math.Min(d.Right - 1, e.X)), d);
                if (r >= 0 && c >= 0)
                {
                    var range = new CellRange(Math.Min(r, anchorRow), Math.Min(c, anchorCol), Math.Abs(r - anchorRow) + 1, Math.Abs(c - anchorCol) + 1);
                    var cur = s.Model.Selections.Count == 1 ? s.Model.Selections[0] : null;
                    if ((range.RowCount > 1 || range.ColumnCount > 1) &&
                        (cur == null || cur.Row != range.Row || cur.Column != range.Column || cur.RowCount != range.RowCount || cur.ColumnCount != range.ColumnCount))
                    {
                        s.Model.Selections.Clear();
                        s.Model.Selections.Add(range);
                        Invalidate();
                        RaiseSelectionChanged(s, range);
                    }
                }
                return;
            }
            Cursor = ColumnEdgeAt(s, e.Location) >= 0 ? Cursors.VSplit : RowEdgeAt(s, e.Location) >= 0 ? Cursors.HSplit : Cursors.Default;
            UpdateTip(s, e.Location);
        }

        void UpdateTip(SheetView s, Point p)
        {
            if (TextTipPolicy == TextTipPolicy.Off || (TextTipPolicy == TextTipPolicy.FloatingFocusOnly && !Focused && !editing)) return;
            if (tip == null) tip = new ToolTip();
            string text = null;
            if (HitTest(p, out int r, out int c) == HitArea.Data)
            {
                var t = s.Cells[r, c].Text;
                var st = s.Resolve(s.Model.Data, r, c);
                if (!string.IsNullOrEmpty(t) && TextRenderer.MeasureText(t, st.Font ?? Font).Width > CellBounds(s, r, c).Width - 4) text = t;
            }
            if (tip.GetToolTip(this) != (text ?? "")) tip.SetToolTip(this, text);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            var s = ActiveSheet;
            Capture = false;
            selecting = false;
            if (s == null) return;
            if (resizeCol >= 0)
            {
                int c = resizeCol; resizeCol = -1;
                if (c < s.ColumnCount && s.Model.Cols.Extent(c) != resizeOrig)
                    ColumnWidthChanged?.Invoke(this, new ColumnWidthChangedEventArgs(new[] { new ColumnWidthChangeExtents(c, c) }));
                PlaceEditor();
                return;
            }
            if (resizeRow >= 0)
            {
                int r = resizeRow; resizeRow = -1;
                if (r < s.RowCount && s.Model.Rows.Extent(r) != resizeOrig)
                    RowHeightChanged?.Invoke(this, new RowHeightChangedEventArgs(new[] { new RowHeightChangeExtents(r, r) }));
                PlaceEditor();
                return;
            }
            if (pressedButton.Item1 >= 0)
            {
                var (r, c) = pressedButton;
                pressedButton = (-1, -1);
                Invalidate();
                if (HitTest(e.Location, out int hr, out int hc) == HitArea.Data && hr == r && hc == c) ClickButtonCell(s, r, c);
            }
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            var s = ActiveSheet;
            if (s == null) return;
            var hit = HitTest(e.Location, out int row, out int col);
            if (hit != HitArea.Data && hit != HitArea.ColumnHeader && hit != HitArea.RowHeader) return;
            var args = new CellClickEventArgs(row, col, e.X, e.Y, e.Button, hit == HitArea.ColumnHeader, hit == HitArea.RowHeader);
            CellDoubleClick?.Invoke(this, args);
            if (!args.Cancel && hit == HitArea.Data && e.Button == MouseButtons.Left && row == s.ActiveRowIndex && col == s.ActiveColumnIndex)
                StartCellEditing(null, false);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            SetTop(TopRow - Math.Sign(e.Delta) * 3);
        }
    }
}
