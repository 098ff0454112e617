// Stand-in for GrapeCity InputMan: GcDateTime, a date editor: typed dates in several short forms,
// a range, a display pattern, a calendar drop-down, and Up/Down to move by a day.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Text;
using System.Windows.Forms;
using GrapeCity.Win.Editors.Fields;

namespace GrapeCity.Win.Editors
{
    public class GcDateTime : FieldsEditorControl
    {
        internal static readonly CultureInfo Japanese = CreateJapanese();
        private DateTime? _value;

        public GcDateTime() { Init(); }
        public GcDateTime(IContainer container) : base(container) { Init(); }

        private void Init()
        {
            DisplayFields = new DateDisplayFieldCollection();
            ShowValue();
        }

        private static CultureInfo CreateJapanese()
        {
            try { return CultureInfo.GetCultureInfo("ja-JP"); } catch (CultureNotFoundException) { return CultureInfo.InvariantCulture; }
        }

        public DateDisplayFieldCollection DisplayFields { get; private set; }
        public char PromptChar { get; set; } = '_';
        public DateTime MinDate { get; set; } = new DateTime(1, 1, 1);
        public DateTime MaxDate { get; set; } = new DateTime(9999, 12, 31);

        /// <summary>The input pattern (.NET date format).</summary>
        public string InputPattern { get; set; } = "yyyy/MM/dd";

        public DateTime? Value
        {
            get { return _value; }
            set { _value = value; ShowValue(); }
        }

        protected override string FormatInput() => _value.HasValue ? _value.Value.ToString(InputPattern, Japanese) : "";

        protected override string FormatDisplay()
        {
            if (!_value.HasValue) return "";
            string p = DisplayFields.Pattern.Length > 0 ? DisplayFields.Pattern : InputPattern;
            return _value.Value.ToString(p, Japanese);
        }

        /// <summary>Reads a date typed as yyyy/M/d (also - or .), yyyyMMdd, yyMMdd, M/d or MMdd (this
        /// year), d or dd (this month), relative to today; null for empty text. False where it is no
        /// date or lies outside MinDate..MaxDate.</summary>
        public bool TryParse(string text, DateTime today, out DateTime? value)
        {
            value = null;
            var sb = new StringBuilder();
            foreach (char c0 in text ?? "")
            {
                char c = c0 >= '\uff01' && c0 <= '\uff5e' ? (char)(c0 - 0xfee0) : c0;
                if (c == ' ' || c == '\u3000' || c == PromptChar) continue;
                if (c == '-' || c == '.') c = '/';
                sb.Append(c);
            }
            string s = sb.ToString();
            int p = s.IndexOf('(');
            if (p >= 0) s = s.Substring(0, p);      // a weekday shown after the date
            if (s.Length == 0) return true;
            int y, m, d;
            string[] parts = s.Split('/');
            foreach (var part in parts) { if (part.Length == 0) return false; foreach (char c in part) if (c < '0' || c > '9') return false; }
            if (parts.Length == 3) { y = int.Parse(parts[0]); m = int.Parse(parts[1]); d = int.Parse(parts[2]); if (parts[0].Length <= 2) y += 2000; }
            else if (parts.Length == 2) { y = today.Year; m = int.Parse(parts[0]); d = int.Parse(parts[1]); }
            else if (s.Length == 8) { y = int.Parse(s.Substring(0, 4)); m = int.Parse(s.Substring(4, 2)); d = int.Parse(s.Substring(6, 2)); }
            else if (s.Length == 6) { y = 2000 + int.Parse(s.Substring(0, 2)); m = int.Parse(s.Substring(2, 2)); d = int.Parse(s.Substring(4, 2)); }
            else if (s.Length == 4) { y = today.Year; m = int.Parse(s.Substring(0, 2)); d = int.Parse(s.Substring(2, 2)); }
            else if (s.Length <= 2) { y = today.Year; m = today.Month; d = int.Parse(s); }
            else return false;
            if (y < 1 || y > 9999 || m < 1 || m > 12 || d < 1 || d > DateTime.DaysInMonth(y, m)) return false;
            var dt = new DateTime(y, m, d);
            if (dt < MinDate.Date || dt > MaxDate.Date) return false;
            value = dt;
            return true;
        }

        protected override bool TryParseText(string text, bool commit)
        {
            if (!TryParse(text, DateTime.Today, out DateTime? v)) return false;
            _value = v;
            return true;
        }

        protected override void SetNullValue() => _value = null;
        internal override void ClearValue() => Value = null;

        protected override bool SpinKeysUsed => true;

        internal override void SpinValue(int direction)
        {
            if (ReadOnly) return;
            if (Editing) TryParseText(base.Text, false);
            // Spinning always moves the whole date by one day per step, starting from today when
            // the value is empty, and on passing a bound it jumps to the other bound or stays at
            // the bound it passed, as Spin.Wrap says; InputMan's GcDateTime spins the field at the
            // caret instead.
            DateTime v = (_value ?? DateTime.Today).AddDays(direction);
            if (v > MaxDate) v = Spin.Wrap ? MinDate : MaxDate;
            if (v < MinDate) v = Spin.Wrap ? MaxDate : MinDate;
            Value = v;
            Modified = true;
        }

        internal override bool RunAction(string action)
        {
            if (action == "SetNow")
            {
                if (!ReadOnly) { Value = DateTime.Now; Modified = true; }
                return true;
            }
            return base.RunAction(action);
        }

        protected override Control CreateDropDownContent()
        {
            if (Editing) TryParseText(base.Text, false);
            // The drop-down is a WinForms MonthCalendar, whereas InputMan's GcDateTime drops down
            // its own calendar. MonthCalendar throws ArgumentOutOfRangeException for a MinDate
            // earlier than DateTimePicker.MinimumDateTime, so a lower MinDate is raised to that
            // year-1753 minimum here.
            var cal = new MonthCalendar { MaxSelectionCount = 1, MinDate = MinDate < new DateTime(1753, 1, 1) ? new DateTime(1753, 1, 1) : MinDate, MaxDate = MaxDate };
            if (_value.HasValue) cal.SetDate(_value.Value);
            cal.Size = cal.PreferredSize.IsEmpty ? new Size(230, 170) : cal.PreferredSize;
            cal.DateSelected += (s, e) => { Value = e.Start; Modified = true; CloseDropDown(); Focus(); };
            cal.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Enter) { Value = cal.SelectionStart; Modified = true; CloseDropDown(); Focus(); e.Handled = true; }
                else if (e.KeyCode == Keys.Escape) { CloseDropDown(); Focus(); e.Handled = true; }
            };
            return cal;
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || char.IsControl(e.KeyChar)) return;
            char c = e.KeyChar >= '\uff01' && e.KeyChar <= '\uff5e' ? (char)(e.KeyChar - 0xfee0) : e.KeyChar;
            if (!((c >= '0' && c <= '9') || c == '/' || c == '-' || c == '.')) e.Handled = true;
            else if (c != e.KeyChar) { e.Handled = true; if (!ReadOnly) SelectedText = c.ToString(); }
        }
    }
}
