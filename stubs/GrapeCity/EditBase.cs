// Stand-in for GrapeCity InputMan: EditBase, the common ground of the editors (a WinForms TextBox
// with the InputMan settings, the user-edit flag Modified, side and spin buttons and a drop-down).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    public class DropDownOpeningEventArgs : CancelEventArgs { }

    public class SpinSettings
    {
        public bool AllowSpin { get; set; } = true;
        public bool SpinOnKeys { get; set; } = true;
        public bool SpinOnWheel { get; set; } = true;
        public bool Wrap { get; set; }
        public int Increment { get; set; } = 1;
    }

    public class DropDownSettings
    {
        public bool AllowDrop { get; set; } = true;
        public bool AllowResize { get; set; } = true;
    }

    public abstract class EditBase : TextBox, ISupportInitialize
    {
        private int _selfSet;            // > 0 while the program, not the user, sets the text
        private bool _modified;
        private bool _raisingModified;
        private bool _initializing;
        private Color _disabledBackColor = Color.Empty;
        private Color _disabledForeColor = Color.Empty;
        private Color _enabledBackColor = Color.Empty;
        private Color _enabledForeColor = Color.Empty;
        private ContentAlignment _contentAlignment = ContentAlignment.MiddleLeft;
        private ToolStripDropDown _dropDown;

        protected EditBase()
        {
            SideButtons = new SideButtonCollection(this);
            Spin = new SpinSettings();
            DropDown = new DropDownSettings();
            HighlightText = HighlightText.All;
            base.BorderStyle = BorderStyle.FixedSingle;
        }

        protected EditBase(IContainer container) : this()
        {
            container?.Add(this);
        }

        #region settings the designers set
        /// <summary>
        /// These four settings are only stored in this stub. The text box does no CR/LF or
        /// tab-character processing from them, and FlatStyle changes nothing it draws, unlike
        /// InputMan, where these settings change how the editor treats incoming text and how it
        /// looks.
        /// </summary>
        public CrLfMode AcceptsCrLf { get; set; }
        public TabCharMode AcceptsTabChar { get; set; }
        public HighlightText HighlightText { get; set; }
        public FlatStyleEx FlatStyle { get; set; }
        public SideButtonCollection SideButtons { get; }
        public SpinSettings Spin { get; }
        public DropDownSettings DropDown { get; }

        public ContentAlignment ContentAlignment
        {
            get { return _contentAlignment; }
            set
            {
                _contentAlignment = value;
                int v = (int)value;
                // Left 0x111, Center 0x222, Right 0x444
                TextAlign = (v & 0x444) != 0 ? HorizontalAlignment.Right
                          : (v & 0x222) != 0 ? HorizontalAlignment.Center : HorizontalAlignment.Left;
            }
        }

        public Color DisabledBackColor
        {
            get { return _disabledBackColor; }
            set { _disabledBackColor = value; ApplyEnabledColors(); }
        }

        public Color DisabledForeColor
        {
            get { return _disabledForeColor; }
            set { _disabledForeColor = value; ApplyEnabledColors(); }
        }
        #endregion

        #region Modified: set by the user's edits only
        public new bool Modified
        {
            get { return _modified; }
            set
            {
                if (_modified == value) return;
                _modified = value;
                _raisingModified = true;
                try { OnModifiedChanged(EventArgs.Empty); } finally { _raisingModified = false; }
            }
        }

        protected override void OnModifiedChanged(EventArgs e)
        {
            // Only this class's own flag raises the event, not the TextBox's.
            if (_raisingModified) base.OnModifiedChanged(e);
        }

        public override string Text
        {
            get { return base.Text; }
            set { SetTextCore(value); }
        }

        /// <summary>Sets the shown text without counting it as the user's edit.</summary>
        protected void SetTextCore(string value)
        {
            _selfSet++;
            try { base.Text = value ?? ""; } finally { _selfSet--; }
        }

        /// <summary>True while the control itself sets its shown text.</summary>
        protected bool SettingText => _selfSet > 0;

        protected bool IsUserEdit => _selfSet == 0 && !_initializing && ContainsFocus;

        protected override void OnTextChanged(EventArgs e)
        {
            if (IsUserEdit) OnUserEdit();
            base.OnTextChanged(e);
        }

        /// <summary>The user changed the text: check it against the editor's rules and mark it.</summary>
        protected virtual void OnUserEdit()
        {
            Modified = true;
        }
        #endregion

        #region focus, colours, keys
        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            // Any setting but Disabled selects the whole text here, so Field acts just like All,
            // unlike InputMan, where Field highlights only the field that holds the caret.
            if (HighlightText != HighlightText.Disabled) BeginInvokeSafe(SelectAll);
        }

        private void BeginInvokeSafe(Action a)
        {
            if (IsHandleCreated) { try { BeginInvoke(a); return; } catch (InvalidOperationException) { } }
            a();
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            ApplyEnabledColors();
            foreach (SideButtonBase b in SideButtons) b.UpdateState();
            base.OnEnabledChanged(e);
        }

        protected override void OnReadOnlyChanged(EventArgs e)
        {
            foreach (SideButtonBase b in SideButtons) b.UpdateState();
            base.OnReadOnlyChanged(e);
        }

        protected override void OnBorderStyleChanged(EventArgs e)
        {
            LayOutSideButtons();
            base.OnBorderStyleChanged(e);
        }

        /// <summary>Ends the text area where the shown side buttons begin: Mono's text box aligns its text to its
        /// document's right margin (set anew with the border), which grows here by the buttons' width.</summary>
        internal void LayOutSideButtons()
        {
            const BindingFlags inner = BindingFlags.Instance | BindingFlags.NonPublic;
            object doc = typeof(TextBoxBase).GetField("document", inner)?.GetValue(this);
            FieldInfo margin = doc?.GetType().GetField("right_margin", inner);
            if (margin == null) return;
            doc.GetType().GetMethod("UpdateMargins", inner).Invoke(doc, null);
            foreach (SideButtonBase b in SideButtons)
                if (b.View != null && b.Visible != ButtonVisibility.NotShown) margin.SetValue(doc, (int)margin.GetValue(doc) + b.View.Width);
            typeof(TextBoxBase).GetMethod("CalculateDocument", inner).Invoke(this, null);
        }

        private bool _disabledColorsShown;

        private void ApplyEnabledColors()
        {
            if (!Enabled && !_disabledColorsShown)
            {
                _enabledBackColor = BackColor; _enabledForeColor = ForeColor;
                if (!_disabledBackColor.IsEmpty) BackColor = _disabledBackColor;
                if (!_disabledForeColor.IsEmpty) ForeColor = _disabledForeColor;
                _disabledColorsShown = true;
            }
            else if (Enabled && _disabledColorsShown)
            {
                _disabledColorsShown = false;
                BackColor = _enabledBackColor; ForeColor = _enabledForeColor;
            }
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (GcShortcut.Run(this, keyData)) return true;
            if (!ReadOnly && Spin.AllowSpin && Spin.SpinOnKeys && (keyData == Keys.Up || keyData == Keys.Down)
                && SpinKeysUsed)
            {
                SpinValue(keyData == Keys.Up ? 1 : -1);
                return true;
            }
            if (keyData == (Keys.Alt | Keys.Down) && ToggleDropDown()) return true;
            return base.ProcessCmdKey(ref msg, keyData);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            if (Focused && !ReadOnly && Spin.AllowSpin && Spin.SpinOnWheel && SpinKeysUsed && e.Delta != 0)
                SpinValue(e.Delta > 0 ? 1 : -1);
            base.OnMouseWheel(e);
        }
        #endregion

        #region spin and drop-down (the editors fill these in)
        /// <summary>True where Up/Down spin the value (numbers, dates, lists).</summary>
        protected virtual bool SpinKeysUsed => false;

        internal virtual void SpinValue(int direction) { }

        /// <summary>What the drop-down shows; null where the editor has none.</summary>
        protected virtual Control CreateDropDownContent() => null;

        public bool DroppedDown => _dropDown != null && _dropDown.Visible;

        internal bool ToggleDropDown()
        {
            if (DroppedDown) { CloseDropDown(); return true; }
            return OpenDropDown();
        }

        internal bool OpenDropDown()
        {
            var e = new DropDownOpeningEventArgs();
            OnDropDownOpening(e);
            if (e.Cancel || !DropDown.AllowDrop || ReadOnly || !Enabled) return e.Cancel;
            Control content = CreateDropDownContent();
            if (content == null) return false;
            CloseDropDown();
            _dropDown = new ToolStripDropDown { AutoSize = true, Padding = Padding.Empty };
            var host = new ToolStripControlHost(content) { Margin = Padding.Empty, Padding = Padding.Empty, AutoSize = false, Size = content.Size };
            _dropDown.Items.Add(host);
            _dropDown.Closed += (s, a) => { OnDropDownClosed(EventArgs.Empty); };
            _dropDown.Show(this, new Point(0, Height));
            content.Focus();
            OnDropDownOpened(EventArgs.Empty);
            return true;
        }

        static readonly System.Reflection.MethodInfo s_setActiveToolStrip = typeof(ToolStripManager).GetMethod("SetActiveToolStrip",
            System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic, null, new[] { typeof(ToolStrip), typeof(bool) }, null);

        internal void CloseDropDown()
        {
            if (_dropDown == null) return;
            var d = _dropDown; _dropDown = null;
            if (d.Visible) d.Close();
            // Mono leaves a drop-down without an owner item as the keyboard capture after Close: keys went to
            // the hidden drop-down and the next click met it disposed. Release it as Mono's Dismiss does.
            s_setActiveToolStrip?.Invoke(null, new object[] { null, false });
            d.Dispose();
        }

        public event EventHandler<DropDownOpeningEventArgs> DropDownOpening;
        public event EventHandler DropDownOpened;
        public event EventHandler DropDownClosed;

        protected virtual void OnDropDownOpening(DropDownOpeningEventArgs e) => DropDownOpening?.Invoke(this, e);
        protected virtual void OnDropDownOpened(EventArgs e) => DropDownOpened?.Invoke(this, e);
        protected virtual void OnDropDownClosed(EventArgs e) => DropDownClosed?.Invoke(this, e);
        #endregion

        #region shortcut actions (GcShortcut calls these by name)
        internal virtual bool RunAction(string action)
        {
            switch (action)
            {
                case "SwitchDropDown": ToggleDropDown(); return true;
                case "ShortcutClear": if (!ReadOnly) { ClearValue(); Modified = true; } return true;
                default: return false;
            }
        }

        internal virtual void ClearValue() => SetTextCore("");
        #endregion

        #region ISupportInitialize
        public void BeginInit() { _initializing = true; }
        public void EndInit() { _initializing = false; OnEndInit(); }
        protected bool Initializing => _initializing;
        protected virtual void OnEndInit() { }
        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing) { CloseDropDown(); GcShortcut.Forget(this); }
            base.Dispose(disposing);
        }
    }
}
