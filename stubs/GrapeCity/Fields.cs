// Stand-in for GrapeCity InputMan: the input and display fields of the number and date editors.
using System;
using System.Collections.ObjectModel;
using System.Drawing;

namespace GrapeCity.Win.Editors.Fields
{
    public class NumberIntegerPartField
    {
        public int MinDigits { get; set; } = 1;
        public int MaxDigits { get; set; } = 10;
        public int[] GroupSizes { get; set; } = { 3 };
        public char GroupSeparator { get; set; } = ',';
    }

    public class NumberDecimalPartField
    {
        public int MinDigits { get; set; }
        public int MaxDigits { get; set; }
    }

    public class NumberFields
    {
        public NumberIntegerPartField IntegerPart { get; } = new NumberIntegerPartField();
        public NumberDecimalPartField DecimalPart { get; } = new NumberDecimalPartField();
    }

    public class NumberDisplayField { }

    public class NumberSignDisplayField : NumberDisplayField
    {
        public string NegativePattern { get; set; } = "-";
        public string PositivePattern { get; set; } = "";
    }

    public class NumberIntegerPartDisplayField : NumberDisplayField
    {
        public int MinDigits { get; set; } = 1;
        public int[] GroupSizes { get; set; } = { 3 };
        public char GroupSeparator { get; set; } = ',';
    }

    public class NumberDecimalSeparatorDisplayField : NumberDisplayField
    {
        public char DecimalSeparator { get; set; } = '.';
    }

    public class NumberDecimalPartDisplayField : NumberDisplayField
    {
        public int MinDigits { get; set; }
        public int MaxDigits { get; set; }
    }

    public class NumberDisplayFieldCollection : Collection<NumberDisplayField>
    {
        public void AddRange(NumberDisplayField[] fields)
        {
            foreach (var f in fields) Add(f);
        }
    }

    /// <summary>The display pattern of a date editor, in .NET date format text.</summary>
    public class DateDisplayFieldCollection
    {
        internal string Pattern = "";

        /// <summary>
        /// Count is 1 for any non-empty pattern in this stub, which keeps the pattern as one
        /// string; the library's collection holds one display field per part of the pattern and
        /// counts each of them.
        /// </summary>
        public int Count => Pattern.Length == 0 ? 0 : 1;
        public void Clear() { Pattern = ""; }
        public void AddRange(string pattern) { Pattern += pattern ?? ""; }
    }
}

namespace GrapeCity.Win.Editors
{
    public class AlternateTextItem
    {
        public string Text { get; set; } = "";
        public Color ForeColor { get; set; } = Color.Empty;
    }

    /// <summary>Text shown instead of a null or zero value, while editing (Null, Zero) or not (DisplayNull, DisplayZero).</summary>
    public class AlternateText
    {
        public AlternateTextItem Null { get; } = new AlternateTextItem();
        public AlternateTextItem Zero { get; } = new AlternateTextItem();
        public AlternateTextItem DisplayNull { get; } = new AlternateTextItem();
        public AlternateTextItem DisplayZero { get; } = new AlternateTextItem();
    }
}
