// Stand-in for GrapeCity InputMan: the enumerations that the forms set.
namespace GrapeCity.Win.Editors
{
    public enum CrLfMode { NoControl, Filter, Cut, Replace, RemoveAll, DoNotProcess, NotAcceptableInSingleLine, Disable, Enable }
    public enum TabCharMode { NoControl, Filter, Cut, Replace, RemoveAll, DoNotProcess, NotAcceptableInSingleLine, Disable, Enable }
    /// <summary>Whether spaces may be typed: None/No/Disable/False refuse them, Narrow only half-width, Full only full-width.</summary>
    public enum AllowSpace { None, No, False, Disable, Narrow, Full, Both, On, Yes }
    public enum EllipsisMode { None, EllipsisEnd, Word, UserEllipsis, Char, Ellipsis, Auto }
    public enum FlatStyleEx { System, Standard, Flat, Popup, Office2003 }
    public enum LengthUnit { Default, Char, Character, Byte }
    public enum HighlightText { Disabled, Field, All }
    /// <summary>What an editor does with a value that breaks its limits.</summary>
    public enum ValueProcessOption { LeaveUnchanged, Cancel, Restore, Revert, Raise, UseDefaultValue, Clear, ClearValue, ClearInput, SetToNull, SetNull, Nullify, ApplyEmptyValue, SelectAll, Assign }
    public enum ButtonVisibility { NotShown, ShowAlways, ShowInEditing, ShowInNonEditing }
    public enum ValueSignControl { Both, Positive, Negative }
    public enum ReadingStringOutputMode { Conversion, Append, Delete, Hirakana, Katakana, KatakanaFull }
    public enum ScrollBarMode { Automatic, Fixed }
    public enum LineStyle { None, Single }
}
