// Stand-in for FarPoint Spread (FarPoint.Win.Spread): the enumerations the programs set.
using System;

namespace FarPoint.Win.Spread
{
    public enum CellHorizontalAlignment { General = 0, Left = 1, Center = 2, Right = 3 }
    public enum CellVerticalAlignment { General = 0, Top = 1, Center = 2, Bottom = 3 }

    /// <summary>What the user may select by dragging with the mouse.</summary>
    [Flags]
    public enum SelectionBlockOptions { None = 0, Cells = 1, Rows = 2, Columns = 4, Sheet = 8 }

    public enum OperationMode { Normal = 0, ReadOnly = 1, RowMode = 2, SingleSelect = 3, MultiSelect = 4, ExtendedSelect = 5 }
    public enum TabStripPolicy { AsNeeded = 0, Always = 1, Never = 2 }
    public enum TabStripPlacement { Top = 0, Bottom = 1, WithScrollBar = 2 }
    public enum ScrollBarPolicy { AsNeeded = 0, Always = 1, Never = 2 }
    public enum GridLines { None = 0, Horizontal = 1, Vertical = 2, Both = 3 }
    public enum GridLineType { None = 0, Flat = 1 }
    public enum VerticalPosition { Nearest = 0, Top = 1, Center = 2, Bottom = 3 }
    public enum HorizontalPosition { Nearest = 0, Left = 1, Center = 2, Right = 3 }
    public enum TextTipPolicy { Off = 0, Floating = 1, FloatingFocusOnly = 2, Fixed = 3, FixedFocusOff = 4 }
    public enum HeaderAutoText { Blank = 0, Numbers = 1, Letters = 2 }
}
