// Stand-in for GrapeCity InputMan: GcIme, the IME reading (furigana) of a text box written into
// another. No IME reports its reading here, so the reading is taken from the typed text itself:
// its kana, letters and digits, in the kana of the output mode; kanji have no reading.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    public class ReadingStringOutput
    {
        public ReadingStringOutput(Control target, ReadingStringOutputMode mode)
        {
            Target = target; Mode = mode;
        }

        public Control Target { get; }
        public ReadingStringOutputMode Mode { get; }
    }

    public class GcIme : Component
    {
        private readonly Dictionary<Control, ReadingStringOutput> _outputs = new Dictionary<Control, ReadingStringOutput>();
        private readonly Dictionary<Control, string> _start = new Dictionary<Control, string>();

        public GcIme() { }
        public GcIme(IContainer container) { container?.Add(this); }

        public void SetReadingStringOutput(Control source, ReadingStringOutput output)
        {
            if (source == null) return;
            if (!_outputs.ContainsKey(source))
            {
                source.Enter += (s, e) => { var c = (Control)s; if (_outputs.TryGetValue(c, out var o) && o.Target != null) _start[c] = o.Target.Text; };
                source.TextChanged += Source_TextChanged;
            }
            _outputs[source] = output;
        }

        private void Source_TextChanged(object sender, EventArgs e)
        {
            var source = (Control)sender;
            if (!source.ContainsFocus || !_outputs.TryGetValue(source, out var o) || o.Target == null) return;
            if (o.Target is TextBoxBase tb && tb.ReadOnly) return;
            string reading = Reading(source.Text, o.Mode);
            if (o.Mode == ReadingStringOutputMode.Append)
            {
                _start.TryGetValue(source, out string start);
                reading = (start ?? "") + reading;
            }
            o.Target.Text = reading;
            if (o.Target is EditBase eb) eb.Modified = true;
        }

        /// <summary>The reading of a text: kana turned into the mode's kana (hiragana, full-width or
        /// half-width katakana), letters, digits and spaces kept, other characters dropped.</summary>
        public static string Reading(string text, ReadingStringOutputMode mode)
        {
            var sb = new StringBuilder();
            foreach (char c in text ?? "")
            {
                if (c >= '\u3041' && c <= '\u3096') AppendKana(sb, (char)(c + 0x60), mode);          // hiragana
                else if (c >= '\u30a1' && c <= '\u30fa' || c == '\u30fc') AppendKana(sb, c, mode);     // katakana
                else if (c >= '\uff61' && c <= '\uff9f') AppendKana(sb, c, mode);                      // half-width kana
                else if (c < '\u007f' && (char.IsLetterOrDigit(c) || c == ' ' || c == '-')) sb.Append(c);
                else if (c >= '\uff10' && c <= '\uff5a' && char.IsLetterOrDigit(c)) sb.Append((char)(c - 0xfee0));
                else if (c == '\u3000') sb.Append(' ');
            }
            return sb.ToString();
        }

        private const string HalfKana = "ｧｱｨｲｩｳｪｴｫｵｶｶﾞｷｷﾞｸｸﾞｹｹﾞｺｺﾞｻｻﾞｼｼﾞｽｽﾞｾｾﾞｿｿﾞﾀﾀﾞﾁﾁﾞｯﾂﾂﾞﾃﾃﾞﾄﾄﾞﾅﾆﾇﾈﾉﾊﾊﾞﾊﾟﾋﾋﾞﾋﾟﾌﾌﾞﾌﾟﾍﾍﾞﾍﾟﾎﾎﾞﾎﾟﾏﾐﾑﾒﾓｬﾔｭﾕｮﾖﾗﾘﾙﾚﾛﾜﾜｲｴｦﾝｳﾞｶｹ";
        private static readonly string[] HalfOf = BuildHalf();

        private static string[] BuildHalf()
        {
            // Full-width katakana U+30A1..U+30F6 in order, each with its half-width spelling.
            string[] r = new string[0x30f6 - 0x30a1 + 1];
            int p = 0;
            for (int i = 0; i < r.Length; i++)
            {
                int len = p + 1 < HalfKana.Length && (HalfKana[p + 1] == 'ﾞ' || HalfKana[p + 1] == 'ﾟ') ? 2 : 1;
                r[i] = HalfKana.Substring(p, len);      // ヮ ヰ ヱ ヵ ヶ take the nearest half-width kana
                p += len;
            }
            return r;
        }

        private static void AppendKana(StringBuilder sb, char c, ReadingStringOutputMode mode)
        {
            bool half = c >= '\uff61' && c <= '\uff9f';
            if (half)
            {
                // Half-width input stays half-width unless a full-width mode asks otherwise.
                if (mode == ReadingStringOutputMode.Hirakana || mode == ReadingStringOutputMode.KatakanaFull)
                {
                    if (c == 'ﾞ' || c == 'ﾟ')
                    {
                        // The voiced mark joins the kana before it where that kana takes one.
                        char prev = sb.Length > 0 ? sb[sb.Length - 1] : '\0';
                        char kata = prev >= '\u3041' && prev <= '\u3096' ? (char)(prev + 0x60) : prev;
                        if (c == 'ﾞ' && "カキクケコサシスセソタチツテトハヒフヘホ".IndexOf(kata) >= 0) sb[sb.Length - 1] = (char)(prev + 1);
                        else if (c == 'ﾟ' && "ハヒフヘホ".IndexOf(kata) >= 0) sb[sb.Length - 1] = (char)(prev + 2);
                        else if (c == 'ﾞ' && kata == 'ウ' && mode == ReadingStringOutputMode.KatakanaFull) sb[sb.Length - 1] = 'ヴ';
                        return;
                    }
                    string s = c.ToString();
                    for (int i = 0; i < HalfOf.Length; i++)
                    {
                        if (i == 0x30ee - 0x30a1 || HalfOf[i] != s) continue;      // ﾜ is ワ, not ヮ
                        char full = (char)(0x30a1 + i);
                        sb.Append(mode == ReadingStringOutputMode.Hirakana ? (char)(full - 0x60) : full);
                        return;
                    }
                }
                sb.Append(c);
                return;
            }
            if (c == '\u30fc') { sb.Append(mode == ReadingStringOutputMode.Hirakana || mode == ReadingStringOutputMode.KatakanaFull ? 'ー' : 'ｰ'); return; }
            switch (mode)
            {
                case ReadingStringOutputMode.Hirakana: sb.Append(c <= '\u30f6' ? (char)(c - 0x60) : c); break;
                case ReadingStringOutputMode.KatakanaFull: sb.Append(c); break;
                default: sb.Append(c >= '\u30a1' && c <= '\u30f6' ? HalfOf[c - 0x30a1] : c.ToString()); break;
            }
        }
    }
}
