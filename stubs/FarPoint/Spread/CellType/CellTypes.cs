// Stand-in for FarPoint Spread (FarPoint.Win.Spread.CellType): cell types that format a cell's value as text and
// parse typed text back into a value.
using System;
using System.Drawing;
using System.Globalization;
using System.Text;
using System.Windows.Forms;

namespace FarPoint.Win.SuperEdit
{
    [Flags]
    public enum AcceptsArrowKeys { None = 0, AllArrows = 3 }
}

namespace FarPoint.Win.Spread.CellType
{
    public enum LeadingZero { UseRegional = 0, Yes = 1, No = 2 }
    public enum DateTimeFormat { ShortDate = 0, LongDate = 1, ShortDateWithTime = 2 }
    public enum CharacterSet { Ascii = 0, AllIME = 1 }

    internal enum EditorKind { Text, CheckBox, Button }

    /// <summary>Base of all cell types: how a value shows as text and how typed text becomes a value.</summary>
    [Serializable]
    public abstract class BaseCellType : ICloneable
    {
        internal static readonly CultureInfo Ja = CultureInfo.GetCultureInfo("ja-JP");

        /// <summary>Text shown in the cell for the value.</summary>
        public virtual string Format(object value) => GeneralCellType.FormatGeneral(value, null, null);
        /// <summary>Value for typed text; FormatException when the text does not fit the type.</summary>
        public virtual object Parse(string text) => text;
        /// <summary>Text put into the editor when editing starts.</summary>
        internal virtual string EditText(object value) => Format(value);
        internal virtual CellHorizontalAlignment DefaultAlignment => CellHorizontalAlignment.Left;
        internal virtual EditorKind Kind => EditorKind.Text;
        internal virtual int EditMaxLength => 0;
        internal virtual char EditPasswordChar => '\0';
        /// <summary>Whether a typed character may go into the editor.</summary>
        internal virtual bool Accepts(char c) => true;
        internal virtual bool NegativeIsRed(object value) => false;

        public object Clone() => MemberwiseClone();

        internal static bool IsBlank(object v) => v == null || v is DBNull || (v is string s && s.Length == 0);
    }

    [Serializable]
    public class GeneralCellType : BaseCellType
    {
        internal static string FormatGeneral(object value, IFormatProvider info, string format)
        {
            if (value == null || value is DBNull) return "";
            switch (value)
            {
                case string s: return s;
                case bool b: return b ? "True" : "False";
                case DateTime d: return d.TimeOfDay == TimeSpan.Zero ? d.ToString("yyyy/MM/dd", Ja) : d.ToString("yyyy/MM/dd H:mm:ss", Ja);
                case IFormattable f:
                    if (info != null || format != null) return f.ToString(format, info ?? Ja);
                    return f.ToString(null, CultureInfo.InvariantCulture);
                default: return value.ToString();
            }
        }
    }

    [Serializable]
    public class TextCellType : BaseCellType
    {
        public int MaxLength { get; set; } = 255;
        public char PasswordChar { get; set; }
        public bool Multiline { get; set; }
        public bool ReadOnly { get; set; }
        public bool DropDownButton { get; set; }
        public CharacterCasing CharacterCasing { get; set; } = CharacterCasing.Normal;
        public CharacterSet CharacterSet { get; set; } = CharacterSet.AllIME;
        public SuperEdit.AcceptsArrowKeys AcceptsArrowKeys { get; set; }

        public override string Format(object value)
        {
            var s = base.Format(value);
            if (CharacterCasing == CharacterCasing.Upper) s = s.ToUpperInvariant();
            else if (CharacterCasing == CharacterCasing.Lower) s = s.ToLowerInvariant();
            return PasswordChar != '\0' ? new string(PasswordChar, s.Length) : s;
        }

        internal override string EditText(object value) => base.Format(value);
        public override object Parse(string text) => text ?? "";
        internal override int EditMaxLength => MaxLength;
        internal override char EditPasswordChar => PasswordChar;
        internal override bool Accepts(char c) => !ReadOnly && (CharacterSet != CharacterSet.Ascii || c < 128);
    }

    /// <summary>Numbers: decimal places, separators, range, leading zero, red negatives.</summary>
    [Serializable]
    public class NumberCellType : BaseCellType
    {
        public int DecimalPlaces { get; set; } = 2;
        public bool ShowSeparator { get; set; }
        public string Separator { get; set; } = ",";
        public double MinimumValue { get; set; } = -99999999999999;
        public double MaximumValue { get; set; } = 99999999999999;
        public bool NegativeRed { get; set; }
        public LeadingZero LeadingZero { get; set; } = LeadingZero.UseRegional;

        protected virtual string Symbol => "";

        internal override CellHorizontalAlignment DefaultAlignment => CellHorizontalAlignment.Right;

        internal static bool TryNumber(object value, out decimal d)
        {
            d = 0;
            if (IsBlank(value)) return false;
            try
            {
                if (value is string s)
                    return decimal.TryParse(s.Replace(",", "").Replace("¥", "").Replace("￥", "").Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out d);
                if (value is double db) { if (double.IsNaN(db) || double.IsInfinity(db)) return false; d = (decimal)db; return true; }
                if (value is bool) return false;
                d = Convert.ToDecimal(value, CultureInfo.InvariantCulture);
                return true;
            }
            catch (Exception) { return false; }
        }

        public override string Format(object value)
        {
            if (!TryNumber(value, out var d)) return value is string s ? s : "";
            return FormatNumber(d, true);
        }

        string FormatNumber(decimal d, bool display)
        {
            int places = Math.Max(0, DecimalPlaces);
            d = Math.Round(d, places, MidpointRounding.AwayFromZero);
            bool neg = d < 0;
            var abs = Math.Abs(d);
            var text = abs.ToString((display && ShowSeparator ? "N" : "F") + places, CultureInfo.InvariantCulture);
            if (display && ShowSeparator && Separator != ",") text = text.Replace(",", Separator ?? "");
            // Only LeadingZero.No drops the zero here, so UseRegional acts like Yes and never
            // reads the regional settings that FarPoint's UseRegional follows.
            if (LeadingZero == LeadingZero.No && abs < 1 && abs > 0 && text.StartsWith("0")) text = text.Substring(1);
            return (neg ? "-" : "") + (display ? Symbol : "") + text;
        }

        internal override string EditText(object value) => TryNumber(value, out var d) ? FormatNumber(d, false) : "";

        public override object Parse(string text)
        {
            if (string.IsNullOrEmpty(text?.Trim())) return null;
            var t = text.Trim();
            if (!string.IsNullOrEmpty(Symbol)) t = t.Replace(Symbol, "");
            if (!string.IsNullOrEmpty(Separator)) t = t.Replace(Separator, "");
            if (!decimal.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, out var d))
                throw new FormatException("\"" + text + "\" is not a number");
            return (double)Math.Round(d, Math.Max(0, DecimalPlaces), MidpointRounding.AwayFromZero);
        }

        /// <summary>Whether a parsed value lies in the allowed range.</summary>
        internal bool InRange(object value) =>
            !TryNumber(value, out var d) || ((double)d >= MinimumValue && (double)d <= MaximumValue);

        internal override bool Accepts(char c) =>
            char.IsDigit(c) || c == '-' || (DecimalPlaces > 0 && c == '.') || c == ',' || char.IsControl(c);

        internal override bool NegativeIsRed(object value) => NegativeRed && TryNumber(value, out var d) && d < 0;
    }

    [Serializable]
    public class CurrencyCellType : NumberCellType
    {
        public CurrencyCellType() { DecimalPlaces = 0; ShowSeparator = true; }
        public bool ShowCurrencySymbol { get; set; } = true;
        /// <summary>
        /// The symbol is always ¥ in this stub, whatever the culture; FarPoint's CurrencyCellType
        /// takes its currency symbol from the regional settings by default.
        /// </summary>
        protected override string Symbol => ShowCurrencySymbol ? "¥" : "";
    }

    [Serializable]
    public class DateTimeCellType : BaseCellType
    {
        public DateTimeFormat DateTimeFormat { get; set; } = DateTimeFormat.ShortDate;
        public Calendar Calendar { get; set; }
        public Color CalendarSurroundingDaysColor { get; set; } = Color.Gray;
        public DateTime DateDefault { get; set; } = DateTime.Today;
        public DateTime TimeDefault { get; set; }
        public TimeSpan MaximumTime { get; set; } = new TimeSpan(23, 59, 59);

        internal string Pattern
        {
            get
            {
                switch (DateTimeFormat)
                {
                    case DateTimeFormat.LongDate: return "yyyy年M月d日";
                    case DateTimeFormat.ShortDateWithTime: return "yyyy/MM/dd H:mm";
                    default: return "yyyy/MM/dd";
                }
            }
        }

        internal static bool TryDate(object value, out DateTime d)
        {
            d = default;
            if (IsBlank(value)) return false;
            if (value is DateTime dt) { d = dt; return true; }
            var s = value.ToString().Trim();
            if (s.Length == 8 && long.TryParse(s, out _))
                return DateTime.TryParseExact(s, "yyyyMMdd", Ja, DateTimeStyles.None, out d);
            return DateTime.TryParse(s, Ja, DateTimeStyles.None, out d);
        }

        public override string Format(object value) =>
            TryDate(value, out var d) ? d.ToString(Pattern, Ja) : (value is string s ? s : "");

        public override object Parse(string text)
        {
            if (string.IsNullOrEmpty(text?.Trim())) return null;
            if (DateTime.TryParseExact(text.Trim(), Pattern, Ja, DateTimeStyles.None, out var d) || TryDate(text, out d))
                return d;
            throw new FormatException("\"" + text + "\" is not a date");
        }

        internal override CellHorizontalAlignment DefaultAlignment => CellHorizontalAlignment.Left;
    }

    [Serializable]
    public class CheckBoxCellType : BaseCellType
    {
        internal static bool IsChecked(object value)
        {
            if (IsBlank(value)) return false;
            if (value is bool b) return b;
            var s = value.ToString().Trim();
            if (bool.TryParse(s, out b)) return b;
            return decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out var d) && d != 0;
        }

        public override string Format(object value) => IsBlank(value) ? "" : (IsChecked(value) ? "True" : "False");
        public override object Parse(string text) => IsBlank(text) ? (object)null : IsChecked(text);
        internal override CellHorizontalAlignment DefaultAlignment => CellHorizontalAlignment.Center;
        internal override EditorKind Kind => EditorKind.CheckBox;
    }

    /// <summary>A push button in the cell; its caption is the cell's text, or Text when the cell is empty.</summary>
    [Serializable]
    public class ButtonCellType : BaseCellType
    {
        public string Text { get; set; } = "";
        public Color ButtonColor { get; set; } = SystemColors.Control;
        /// <summary>Second colour of the button face (a gradient towards it).</summary>
        public Color ButtonColor2 { get; set; } = SystemColors.Control;
        internal override CellHorizontalAlignment DefaultAlignment => CellHorizontalAlignment.Center;
        internal override EditorKind Kind => EditorKind.Button;
    }
}
