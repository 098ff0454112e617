// Stand-in for GrapeCity InputMan: the side buttons of an editor (drop-down and spin buttons),
// drawn as small buttons at the editor's right edge.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    public abstract class SideButtonBase : Component
    {
        private ButtonVisibility _visible = ButtonVisibility.ShowAlways;
        private bool _enabled = true;
        internal EditBase Owner;
        internal Control View;

        public string Name { get; set; } = "";

        public ButtonVisibility Visible
        {
            get { return _visible; }
            set { _visible = value; UpdateState(); }
        }

        public bool Enabled
        {
            get { return _enabled; }
            set { _enabled = value; UpdateState(); }
        }

        public event EventHandler Click;

        protected void OnClick()
        {
            Click?.Invoke(this, EventArgs.Empty);
        }

        internal abstract Control CreateView();

        internal void UpdateState()
        {
            if (View == null || Owner == null) return;
            View.Visible = _visible != ButtonVisibility.NotShown;
            View.Enabled = _enabled && Owner.Enabled && !Owner.ReadOnly;
            Owner.LayOutSideButtons();
        }
    }

    public class DropDownButton : SideButtonBase
    {
        internal override Control CreateView()
        {
            var b = new Button { Text = "▼", Width = 16, Dock = DockStyle.Right, TabStop = false, FlatStyle = System.Windows.Forms.FlatStyle.Flat, Cursor = Cursors.Default, Font = new Font(FontFamily.GenericSansSerif, 6f) };
            b.FlatAppearance.BorderSize = 0;
            b.Click += (s, e) => { OnClick(); Owner.Focus(); Owner.ToggleDropDown(); };
            return b;
        }
    }

    public class SpinButton : SideButtonBase
    {
        internal override Control CreateView()
        {
            var p = new Panel { Width = 14, Dock = DockStyle.Right };
            var up = new Button { Text = "▲", Dock = DockStyle.Top, TabStop = false, FlatStyle = System.Windows.Forms.FlatStyle.Flat, Font = new Font(FontFamily.GenericSansSerif, 5f) };
            var down = new Button { Text = "▼", Dock = DockStyle.Fill, TabStop = false, FlatStyle = System.Windows.Forms.FlatStyle.Flat, Font = new Font(FontFamily.GenericSansSerif, 5f) };
            up.FlatAppearance.BorderSize = 0; down.FlatAppearance.BorderSize = 0;
            p.Resize += (s, e) => up.Height = p.Height / 2;
            up.Click += (s, e) => { OnClick(); Owner.Focus(); if (Owner.Spin.AllowSpin) Owner.SpinValue(1); };
            down.Click += (s, e) => { OnClick(); Owner.Focus(); if (Owner.Spin.AllowSpin) Owner.SpinValue(-1); };
            p.Controls.Add(down); p.Controls.Add(up);
            return p;
        }
    }

    public class SideButtonCollection : Collection<SideButtonBase>
    {
        private readonly EditBase _owner;

        internal SideButtonCollection(EditBase owner) { _owner = owner; }

        public void AddRange(SideButtonBase[] buttons)
        {
            foreach (var b in buttons) Add(b);
        }

        protected override void InsertItem(int index, SideButtonBase item)
        {
            base.InsertItem(index, item);
            item.Owner = _owner;
            item.View = item.CreateView();
            _owner.Controls.Add(item.View);
            item.UpdateState();
        }

        protected override void RemoveItem(int index)
        {
            var b = this[index];
            if (b.View != null) { _owner.Controls.Remove(b.View); b.View.Dispose(); b.View = null; }
            b.Owner = null;
            base.RemoveItem(index);
            _owner.LayOutSideButtons();
        }

        protected override void ClearItems()
        {
            while (Count > 0) RemoveItem(Count - 1);
        }
    }
}
