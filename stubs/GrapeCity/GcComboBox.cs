// Stand-in for GrapeCity InputMan: GcComboBox, a combo box of list items with sub items (columns),
// a tag per item, a drop-down list, and Up/Down to step through the items.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    public class SubItem
    {
        public SubItem() { }
        public SubItem(object value) { Value = value; }
        /// <summary>
        /// The readOnly and visible arguments are ignored in this stub, which keeps neither
        /// setting, so every sub item stays editable and shown; the library's SubItem applies both.
        /// </summary>
        public SubItem(object value, string format, ContentAlignment alignment, bool readOnly, bool visible)
        {
            Value = value; Format = format; Alignment = alignment;
        }

        public object Value { get; set; }
        public string Format { get; set; } = "";
        public ContentAlignment Alignment { get; set; } = ContentAlignment.MiddleLeft;

        public override string ToString() => Value?.ToString() ?? "";
    }

    public class SubItemCollection : Collection<SubItem>
    {
        public void AddRange(SubItem[] items)
        {
            foreach (var i in items) Add(i);
        }
    }

    public class ListItem
    {
        public ListItem() { }
        public ListItem(params SubItem[] subItems) { SubItems.AddRange(subItems); }
        public ListItem(string text) { SubItems.Add(new SubItem(text)); }

        public SubItemCollection SubItems { get; } = new SubItemCollection();
        public object Tag { get; set; }

        /// <summary>A hidden item stays in Items (and keeps its index) but is not offered for choice.</summary>
        public bool Visible { get; set; } = true;

        /// <summary>A disabled item is listed (in ListDisabledItemStyle) but cannot be chosen.</summary>
        public bool Enabled { get; set; } = true;

        /// <summary>The text of the first sub item.</summary>
        public string Text => SubItems.Count > 0 ? SubItems[0].ToString() : "";

        public override string ToString() => Text;
    }

    public class ListItemCollection : Collection<ListItem>
    {
        private readonly GcComboBox _owner;
        internal ListItemCollection(GcComboBox owner) { _owner = owner; }

        public ListItem Add(string text)
        {
            var i = new ListItem(text);
            Add(i);
            return i;
        }

        public void AddRange(ListItem[] items)
        {
            foreach (var i in items) Add(i);
        }

        protected override void InsertItem(int index, ListItem item)
        {
            base.InsertItem(index, item);
            _owner.ItemsChanged(index, 1);
        }

        protected override void RemoveItem(int index)
        {
            base.RemoveItem(index);
            _owner.ItemsChanged(index, -1);
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            _owner.ItemsChanged(0, 0);
        }
    }

    public class ColumnHeader
    {
        public string Text { get; set; } = "";
    }

    public class ListColumn
    {
        public ColumnHeader Header { get; } = new ColumnHeader();
        public int Width { get; set; } = 100;
    }

    public class ListColumnCollection : Collection<ListColumn>
    {
        public void AddRange(ListColumn[] columns)
        {
            foreach (var c in columns) Add(c);
        }
    }

    public class ListHeaderPane
    {
        public bool Visible { get; set; } = true;
    }

    public class ItemStyle
    {
        public Color BackColor { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
    }

    public class GcComboBox : EditBase
    {
        private int _selectedIndex = -1;
        private ComboBoxStyle _dropDownStyle = ComboBoxStyle.DropDown;

        public GcComboBox() { Init(); }
        public GcComboBox(IContainer container) : base(container) { Init(); }

        private void Init()
        {
            Items = new ListItemCollection(this);
            ListColumns = new ListColumnCollection();
            ListHeaderPane = new ListHeaderPane();
            ListDisabledItemStyle = new ItemStyle();
            SideButtons.Add(new DropDownButton { Name = "DropDownButton" });
        }

        public ListItemCollection Items { get; private set; }
        public ListColumnCollection ListColumns { get; private set; }
        public ListHeaderPane ListHeaderPane { get; private set; }
        public ItemStyle ListDisabledItemStyle { get; private set; }
        public LengthUnit MaxLengthUnit { get; set; } = LengthUnit.Char;

        public ComboBoxStyle DropDownStyle
        {
            get { return _dropDownStyle; }
            set { _dropDownStyle = value; }
        }

        public new bool DroppedDown
        {
            get { return base.DroppedDown; }
            set { if (value != base.DroppedDown) ToggleDropDown(); }
        }

        public int SelectedIndex
        {
            get { return _selectedIndex; }
            set { Select(value, false); }
        }

        public ListItem SelectedItem
        {
            get { return _selectedIndex >= 0 && _selectedIndex < Items.Count ? Items[_selectedIndex] : null; }
            set { SelectedIndex = value == null ? -1 : Items.IndexOf(value); }
        }

        /// <summary>The tag of the selected item.</summary>
        public object Value => SelectedItem?.Tag;

        public event EventHandler SelectedIndexChanged;

        protected virtual void OnSelectedIndexChanged(EventArgs e) => SelectedIndexChanged?.Invoke(this, e);

        public override string Text
        {
            get { return base.Text; }
            set
            {
                value = value ?? "";
                int i = -1;
                for (int k = 0; k < Items.Count; k++) if (Items[k].Text == value) { i = k; break; }
                if (i >= 0) Select(i, false);
                else if (_dropDownStyle != ComboBoxStyle.DropDownList)
                {
                    if (_selectedIndex != -1) { _selectedIndex = -1; OnSelectedIndexChanged(EventArgs.Empty); }
                    SetTextCore(value);
                }
                else Select(-1, false);
            }
        }

        /// <summary>Selects an item; by the user it marks the box modified.</summary>
        internal void Select(int index, bool byUser)
        {
            if (index < -1 || index >= Items.Count) throw new ArgumentOutOfRangeException(nameof(index));
            bool changed = index != _selectedIndex;
            _selectedIndex = index;
            SetTextCore(index >= 0 ? Items[index].Text : "");
            if (HighlightText != HighlightText.Disabled && Focused) SelectAll();
            if (changed)
            {
                if (byUser) Modified = true;
                OnSelectedIndexChanged(EventArgs.Empty);
            }
        }

        internal void ItemsChanged(int index, int delta)
        {
            if (delta == 0) { if (_selectedIndex != -1 || base.Text.Length > 0) { _selectedIndex = -1; SetTextCore(""); OnSelectedIndexChanged(EventArgs.Empty); } return; }
            if (_selectedIndex < 0) return;
            if (delta > 0 && index <= _selectedIndex) _selectedIndex++;
            else if (delta < 0)
            {
                if (index == _selectedIndex) { _selectedIndex = -1; SetTextCore(""); OnSelectedIndexChanged(EventArgs.Empty); }
                else if (index < _selectedIndex) _selectedIndex--;
            }
        }

        protected override void OnUserEdit()
        {
            // Typed text: the item of that text, if any, is the selection.
            int i = -1;
            for (int k = 0; k < Items.Count; k++) if (Items[k].Text == base.Text) { i = k; break; }
            if (i != _selectedIndex) { _selectedIndex = i; OnSelectedIndexChanged(EventArgs.Empty); }
            base.OnUserEdit();
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || _dropDownStyle != ComboBoxStyle.DropDownList) return;
            e.Handled = true;
            if (ReadOnly || char.IsControl(e.KeyChar)) return;
            // A typed character selects the next item whose text starts with it.
            string c = e.KeyChar.ToString();
            for (int n = 1; n <= Items.Count; n++)
            {
                int k = (_selectedIndex + n) % Items.Count;
                if (Items[k].Visible && Items[k].Enabled && Items[k].Text.StartsWith(c, StringComparison.OrdinalIgnoreCase)) { Select(k, true); break; }
            }
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (!e.Handled && _dropDownStyle == ComboBoxStyle.DropDownList && (e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back))
                e.Handled = true;
        }

        protected override bool SpinKeysUsed => true;

        internal override void SpinValue(int direction)
        {
            if (ReadOnly || Items.Count == 0) return;
            int i = _selectedIndex;
            for (int n = 0; n < Items.Count; n++)
            {
                i += direction;
                if (i >= Items.Count) { if (!Spin.Wrap) return; i = 0; }
                if (i < 0) { if (!Spin.Wrap) return; i = Items.Count - 1; }
                if (Items[i].Visible && Items[i].Enabled) { Select(i, true); return; }
            }
        }

        internal override void ClearValue() => Select(-1, true);

        protected override Control CreateDropDownContent()
        {
            var list = new ListBox { IntegralHeight = false, BorderStyle = BorderStyle.None, Font = Font };
            var shown = new List<int>();        // the Items index of each visible row
            for (int k = 0; k < Items.Count; k++)
            {
                if (!Items[k].Visible) continue;
                shown.Add(k);
                list.Items.Add(string.Join("  ", Items[k].SubItems.Select(s => s.ToString())));
            }
            list.Width = Math.Max(Width, 60);
            list.Height = Math.Min(Math.Max(shown.Count, 1), 12) * list.ItemHeight + 4;
            if (shown.Contains(_selectedIndex)) list.SelectedIndex = shown.IndexOf(_selectedIndex);
            // Drawn by hand so that items disabled after opening (DropDownOpened) show greyed.
            list.DrawMode = DrawMode.OwnerDrawFixed;
            list.DrawItem += (s, e) =>
            {
                if (e.Index < 0) return;
                bool enabled = Items[shown[e.Index]].Enabled;
                bool selected = enabled && (e.State & DrawItemState.Selected) != 0;
                Color back = selected ? SystemColors.Highlight : !enabled && !ListDisabledItemStyle.BackColor.IsEmpty ? ListDisabledItemStyle.BackColor : list.BackColor;
                Color fore = selected ? SystemColors.HighlightText : enabled ? list.ForeColor : ListDisabledItemStyle.ForeColor.IsEmpty ? SystemColors.GrayText : ListDisabledItemStyle.ForeColor;
                using (var b = new SolidBrush(back)) e.Graphics.FillRectangle(b, e.Bounds);
                TextRenderer.DrawText(e.Graphics, list.Items[e.Index].ToString(), list.Font, e.Bounds, fore, TextFormatFlags.Left | TextFormatFlags.VerticalCenter);
            };
            Action pick = () =>
            {
                if (list.SelectedIndex >= 0 && !Items[shown[list.SelectedIndex]].Enabled) return;
                if (list.SelectedIndex >= 0) Select(shown[list.SelectedIndex], true);
                CloseDropDown(); Focus();
            };
            list.MouseClick += (s, e) => pick();
            list.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Enter) { pick(); e.Handled = true; }
                else if (e.KeyCode == Keys.Escape) { CloseDropDown(); Focus(); e.Handled = true; }
            };
            return list;
        }
    }
}
