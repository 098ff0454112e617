// Stand-in for GrapeCity InputMan: GcNumber, a number editor with digit limits, a sign rule, a range,
// and a display form with group separators.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Text;
using System.Windows.Forms;
using GrapeCity.Win.Editors.Fields;

namespace GrapeCity.Win.Editors
{
    public class GcNumber : FieldsEditorControl
    {
        private decimal? _value;

        public GcNumber() { Init(); }
        public GcNumber(IContainer container) : base(container) { Init(); }

        private void Init()
        {
            Fields = new NumberFields();
            DisplayFields = new NumberDisplayFieldCollection();
            AlternateText = new AlternateText();
            ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            ShowValue();
        }

        public NumberFields Fields { get; private set; }
        public NumberDisplayFieldCollection DisplayFields { get; private set; }
        public AlternateText AlternateText { get; private set; }
        public decimal MinValue { get; set; } = -9999999999999999m;
        public decimal MaxValue { get; set; } = 9999999999999999m;
        public ValueSignControl ValueSign { get; set; }

        public decimal? Value
        {
            get { return _value; }
            set { _value = value; ShowValue(); }
        }

        protected override bool SpinKeysUsed => true;

        internal override void SpinValue(int direction)
        {
            if (ReadOnly) return;
            CommitLive();
            decimal v = (_value ?? 0) + direction * Spin.Increment;
            if (v > MaxValue) v = Spin.Wrap ? MinValue : MaxValue;
            if (v < MinValue) v = Spin.Wrap ? MaxValue : MinValue;
            Value = v;
            Modified = true;
        }

        private void CommitLive() { if (Editing) TryParseText(base.Text, false); }

        internal override bool RunAction(string action)
        {
            switch (action)
            {
                case "SetZero": if (!ReadOnly) { Value = 0; Modified = true; } return true;
                case "SwitchSign":
                    CommitLive();
                    if (!ReadOnly && ValueSign == ValueSignControl.Both && _value.HasValue && -_value.Value >= MinValue && -_value.Value <= MaxValue)
                    { Value = -_value.Value; Modified = true; }
                    return true;
                default: return base.RunAction(action);
            }
        }

        internal override void ClearValue() => Value = null;
        protected override void SetNullValue() => _value = null;

        #region text and value
        protected override string FormatInput()
        {
            if (!_value.HasValue) return AlternateText.Null.Text;
            if (_value.Value == 0 && AlternateText.Zero.Text.Length > 0) return AlternateText.Zero.Text;
            return FormatNumber(_value.Value, Fields.IntegerPart.MinDigits, null, '\0', Fields.DecimalPart.MinDigits, Fields.DecimalPart.MaxDigits, "-");
        }

        protected override string FormatDisplay()
        {
            if (!_value.HasValue) return AlternateText.DisplayNull.Text;
            if (_value.Value == 0 && AlternateText.DisplayZero.Text.Length > 0) return AlternateText.DisplayZero.Text;
            if (DisplayFields.Count == 0)
                return FormatNumber(_value.Value, Fields.IntegerPart.MinDigits, Fields.IntegerPart.GroupSizes, Fields.IntegerPart.GroupSeparator,
                                    Fields.DecimalPart.MinDigits, Fields.DecimalPart.MaxDigits, "-");
            // The display fields in their order: sign, integer part, decimal separator, decimal part.
            string neg = "", pos = "";
            // Only the sign, integer-part and decimal-part display fields are read, and the text
            // is always built as sign, then integer digits, then '.' and the decimals. Any other
            // display field, such as one for the decimal separator, adds nothing. InputMan instead
            // draws every display field in collection order, each with its own text.
            NumberIntegerPartDisplayField ip = null; NumberDecimalPartDisplayField dp = null;
            bool hasSign = false;
            foreach (var f in DisplayFields)
            {
                if (f is NumberSignDisplayField s) { neg = s.NegativePattern; pos = s.PositivePattern; hasSign = true; }
                else if (f is NumberIntegerPartDisplayField i) ip = i;
                else if (f is NumberDecimalPartDisplayField d) dp = d;
            }
            string t = FormatNumber(Math.Abs(_value.Value), ip?.MinDigits ?? 1, ip?.GroupSizes, ip?.GroupSeparator ?? '\0',
                                    dp?.MinDigits ?? 0, dp?.MaxDigits ?? 0, "");
            if (!hasSign) neg = "-";
            return (_value.Value < 0 ? neg : pos) + t;
        }

        /// <summary>Formats a number: integer digits at least minInt, grouped by sizes (the last size
        /// repeats; 0 or no separator groups nothing), decimals between minDec and maxDec (rounded).</summary>
        public static string FormatNumber(decimal v, int minInt, int[] sizes, char sep, int minDec, int maxDec, string negative)
        {
            if (maxDec < minDec) maxDec = minDec;
            v = Math.Round(v, Math.Max(0, Math.Min(28, maxDec)), MidpointRounding.AwayFromZero);
            bool neg = v < 0;
            string s = Math.Abs(v).ToString("0." + new string('0', minDec) + new string('#', maxDec - minDec), CultureInfo.InvariantCulture);
            string ip = s, dp = "";
            int dot = s.IndexOf('.');
            if (dot >= 0) { ip = s.Substring(0, dot); dp = s.Substring(dot + 1); }
            if (ip.Length < minInt) ip = ip.PadLeft(minInt, '0');
            if (sep != '\0' && sizes != null && sizes.Length > 0 && sizes[0] > 0)
            {
                var sb = new StringBuilder();
                int pos = ip.Length, k = 0;
                while (pos > 0)
                {
                    int size = sizes[Math.Min(k, sizes.Length - 1)];
                    if (size <= 0) { sb.Insert(0, ip.Substring(0, pos)); break; }
                    int start = Math.Max(0, pos - size);
                    sb.Insert(0, ip.Substring(start, pos - start));
                    if (start > 0) sb.Insert(0, sep);
                    pos = start; k++;
                }
                ip = sb.ToString();
            }
            return (neg ? negative : "") + ip + (dp.Length > 0 ? "." + dp : "");
        }

        /// <summary>Reads a number from text: group separators and spaces ignored, full-width digits
        /// taken; null for empty text. False where it is no number, breaks the digits, sign or range.</summary>
        public bool TryParse(string text, out decimal? value)
        {
            value = null;
            var sb = new StringBuilder();
            foreach (char c0 in text ?? "")
            {
                char c = c0 >= '\uff01' && c0 <= '\uff5e' ? (char)(c0 - 0xfee0) : c0;
                if (c == ',' || c == ' ' || c == '\u3000' || c == Fields.IntegerPart.GroupSeparator) continue;
                if (c == '\u2212' || c == '\u30fc') c = '-';
                sb.Append(c);
            }
            string s = sb.ToString();
            if (s.Length == 0 || s == "-") return true;
            if (!decimal.TryParse(s, NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, out decimal v)) return false;
            int dot = s.IndexOf('.');
            string ip = (dot >= 0 ? s.Substring(0, dot) : s).TrimStart('-').TrimStart('0');
            if (ip.Length > Fields.IntegerPart.MaxDigits) return false;
            v = Math.Round(v, Math.Max(0, Math.Min(28, Fields.DecimalPart.MaxDigits)), MidpointRounding.AwayFromZero);
            if (v < 0 && ValueSign == ValueSignControl.Positive) return false;
            if (v > 0 && ValueSign == ValueSignControl.Negative) return false;
            if (v < MinValue || v > MaxValue) return false;
            value = v;
            return true;
        }

        protected override bool TryParseText(string text, bool commit)
        {
            if (!TryParse(text, out decimal? v)) return false;
            _value = v;
            return true;
        }
        #endregion

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || char.IsControl(e.KeyChar)) return;
            e.Handled = true;
            if (ReadOnly) return;
            char c = e.KeyChar >= '\uff01' && e.KeyChar <= '\uff5e' ? (char)(e.KeyChar - 0xfee0) : e.KeyChar;
            string t = base.Text;
            int ss = SelectionStart, sl = SelectionLength;
            string next = t.Substring(0, ss) + c + t.Substring(ss + sl);
            bool ok;
            if (c >= '0' && c <= '9') ok = true;
            else if (c == '-') ok = ss == 0 && t.IndexOf('-') < 0 && ValueSign != ValueSignControl.Positive && MinValue < 0;
            else if (c == '.') ok = Fields.DecimalPart.MaxDigits > 0 && t.Remove(ss, sl).IndexOf('.') < 0;
            else ok = false;
            if (ok)
            {
                int dot = next.IndexOf('.');
                string ip = (dot >= 0 ? next.Substring(0, dot) : next).Replace("-", "").Replace(",", "");
                string dp = dot >= 0 ? next.Substring(dot + 1) : "";
                ok = ip.TrimStart('0').Length <= Fields.IntegerPart.MaxDigits && dp.Length <= Fields.DecimalPart.MaxDigits;
            }
            if (ok) SelectedText = c.ToString();
        }
    }
}
