// Stand-in for GrapeCity InputMan: GcTextBox, a text box whose input follows a character Format,
// a space rule and a maximum length counted in characters or in (Shift-JIS) bytes.
using System;
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    public class GcTextBox : EditBase
    {
        private int _maxLength;
        private string _format = "";

        public GcTextBox() { AllowSpace = AllowSpace.Both; }
        public GcTextBox(IContainer container) : base(container) { AllowSpace = AllowSpace.Both; }

        public AllowSpace AllowSpace { get; set; }
        public EllipsisMode Ellipsis { get; set; }
        public LengthUnit MaxLengthUnit { get; set; } = LengthUnit.Char;
        public int MaxLineCount { get; set; }
        public ScrollBarMode ScrollBarMode { get; set; }
        public Line GridLine { get; set; }

        /// <summary>Characters allowed: 9 digits, # digits and number signs, A upper and a lower letters,
        /// @ symbols, K/N half-width katakana, H/X any half-width character; empty allows all.</summary>
        public string Format
        {
            get { return _format; }
            set { _format = value ?? ""; }
        }

        /// <summary>Maximum length in MaxLengthUnit; 0 is no limit.</summary>
        public new int MaxLength
        {
            get { return _maxLength; }
            set
            {
                _maxLength = value < 0 ? 0 : value;
                base.MaxLength = _maxLength == 0 ? 32767 : _maxLength;
            }
        }

        #region the rules
        /// <summary>Length of the text in the unit of MaxLengthUnit.</summary>
        public int LengthOf(string s)
        {
            if (string.IsNullOrEmpty(s)) return 0;
            if (MaxLengthUnit != LengthUnit.Byte) return s.Length;
            int n = 0;
            foreach (char c in s) n += ByteLength(c);
            return n;
        }

        internal static int ByteLength(char c)
        {
            // Shift-JIS: ASCII and half-width katakana take one byte, the rest two.
            return c <= '\u007f' || (c >= '\uff61' && c <= '\uff9f') ? 1 : 2;
        }

        internal static bool IsHalfKana(char c) => c >= '\uff61' && c <= '\uff9f';

        /// <summary>Whether the character may be typed under Format and AllowSpace (after Normalize).</summary>
        public bool IsAllowed(char c)
        {
            if (c == ' ' || c == '\u3000')
            {
                switch (AllowSpace)
                {
                    case AllowSpace.Narrow: return c == ' ';
                    case AllowSpace.Full: return c == '\u3000';
                    case AllowSpace.Both: case AllowSpace.On: case AllowSpace.Yes: return true;
                    default: return false;
                }
            }
            if (_format.Length == 0) return true;
            foreach (char f in _format)
            {
                switch (f)
                {
                    case '9': if (c >= '0' && c <= '9') return true; break;
                    case '#': if ((c >= '0' && c <= '9') || "+-.,".IndexOf(c) >= 0) return true; break;
                    case 'A': if (c >= 'A' && c <= 'Z') return true; break;
                    case 'a': if (c >= 'a' && c <= 'z') return true; break;
                    case '@': if (c > ' ' && c < '\u007f' && !char.IsLetterOrDigit(c)) return true; break;
                    case 'K': case 'N': if (IsHalfKana(c)) return true; break;
                    case 'H': case 'X': if ((c >= ' ' && c < '\u007f') || IsHalfKana(c)) return true; break;
                    default: if (c == f) return true; break;
                }
            }
            return false;
        }

        /// <summary>Turns a typed character into the form that Format wants: full-width letters and
        /// digits into half-width, a letter into the only case allowed.</summary>
        public char Normalize(char c)
        {
            if (c >= '\uff01' && c <= '\uff5e' && _format.Length > 0) c = (char)(c - 0xfee0);
            if (_format.Length > 0)
            {
                bool upper = _format.IndexOf('A') >= 0, lower = _format.IndexOf('a') >= 0;
                bool any = _format.IndexOfAny(new[] { 'H', 'X' }) >= 0;
                if (upper && !lower && !any && c >= 'a' && c <= 'z') c = char.ToUpperInvariant(c);
                if (lower && !upper && !any && c >= 'A' && c <= 'Z') c = char.ToLowerInvariant(c);
            }
            return c;
        }

        /// <summary>The text as the rules let it stand: disallowed characters dropped, cut to MaxLength.</summary>
        public string Filter(string s)
        {
            var sb = new StringBuilder();
            int len = 0;
            foreach (char c0 in s ?? "")
            {
                if (c0 == '\r' || c0 == '\n') { if (Multiline) sb.Append(c0); continue; }
                char c = Normalize(c0);
                if (!IsAllowed(c)) continue;
                int l = MaxLengthUnit == LengthUnit.Byte ? ByteLength(c) : 1;
                if (_maxLength > 0 && len + l > _maxLength) break;
                sb.Append(c); len += l;
            }
            return sb.ToString();
        }
        #endregion

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || char.IsControl(e.KeyChar) || ReadOnly) return;
            char c = Normalize(e.KeyChar);
            if (!IsAllowed(c)) { e.Handled = true; return; }
            if (_maxLength > 0)
            {
                string rest = Text.Remove(SelectionStart, SelectionLength);
                if (LengthOf(rest) + (MaxLengthUnit == LengthUnit.Byte ? ByteLength(c) : 1) > _maxLength) { e.Handled = true; return; }
            }
            if (c != e.KeyChar)
            {
                e.Handled = true;
                SelectedText = c.ToString();
            }
        }

        protected override void OnUserEdit()
        {
            string t = base.Text, f = Filter(t);
            if (f != t)
            {
                int pos = Math.Min(SelectionStart, f.Length);
                SetTextCore(f);
                SelectionStart = pos;
            }
            base.OnUserEdit();
        }
    }
}
