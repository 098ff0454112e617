// Stand-in for GrapeCity InputMan: FieldsEditorControl, the common ground of the number and date
// editors: the typed text becomes a value on leaving, and the value is shown in its display form
// while the editor has no focus.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    public abstract class FieldsEditorControl : EditBase
    {
        private bool _editing;

        protected FieldsEditorControl() { }
        protected FieldsEditorControl(IContainer container) : base(container) { }

        /// <summary>What leaving the editor does with text that gives no valid value.</summary>
        public ValueProcessOption InvalidInputAction { get; set; } = ValueProcessOption.Restore;

        /// <summary>The value in its display form (what the editor shows without focus).</summary>
        public string DisplayText => FormatDisplay();

        /// <summary>The value in its input form; while the user edits, the typed text.</summary>
        public override string Text
        {
            // The TextBox reads Text while its text is set, and must then see what it shows.
            get { return _editing || SettingText ? base.Text : FormatInput(); }
            set { ParseAndSet(value ?? "", true); ShowValue(); }
        }

        protected abstract string FormatInput();
        protected abstract string FormatDisplay();

        /// <summary>Parses text into the value: false where the text gives none that is valid.</summary>
        protected abstract bool TryParseText(string text, bool commit);

        protected abstract void SetNullValue();

        private void ParseAndSet(string text, bool program)
        {
            if (!TryParseText(text, true) && !program) ApplyInvalidAction();
        }

        /// <summary>Null for the clearing options, else the last valid value stays.</summary>
        protected void ApplyInvalidAction()
        {
            switch (InvalidInputAction)
            {
                case ValueProcessOption.Clear: case ValueProcessOption.ClearValue: case ValueProcessOption.ClearInput:
                case ValueProcessOption.SetToNull: case ValueProcessOption.SetNull: case ValueProcessOption.Nullify:
                case ValueProcessOption.ApplyEmptyValue:
                    SetNullValue(); break;
            }
        }

        /// <summary>Shows the value: the input form while focused, else the display form.</summary>
        protected void ShowValue()
        {
            SetTextCore(ContainsFocus ? FormatInput() : FormatDisplay());
        }

        protected bool Editing => _editing;

        protected override void OnEnter(EventArgs e)
        {
            _editing = true;
            SetTextCore(FormatInput());
            base.OnEnter(e);
        }

        protected override void OnLeave(EventArgs e)
        {
            CommitEdit();
            base.OnLeave(e);
        }

        /// <summary>Turns the typed text into the value and shows it in display form.</summary>
        public void CommitEdit()
        {
            if (!_editing) return;
            string typed = base.Text;
            _editing = false;
            if (!TryParseText(typed, true)) ApplyInvalidAction();
            SetTextCore(FormatDisplay());
        }

        protected override void OnUserEdit()
        {
            TryParseText(base.Text, false);
            base.OnUserEdit();
        }

        protected override void OnEndInit() => ShowValue();

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (!_editing) SetTextCore(FormatDisplay());
        }
    }
}
