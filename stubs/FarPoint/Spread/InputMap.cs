// Stand-in for FarPoint Spread: the key maps (which key does which grid action).
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace FarPoint.Win.Spread
{
    /// <summary>WhenFocused: keys while the grid itself has the focus; WhenAncestorOfFocused: while a cell editor has it.</summary>
    public enum InputMapMode { WhenFocused = 0, WhenAncestorOfFocused = 1 }

    /// <summary>A key with its modifier keys.</summary>
    public sealed class Keystroke : IEquatable<Keystroke>
    {
        public Keystroke(Keys keyCode, Keys modifiers) { KeyCode = keyCode & Keys.KeyCode; Modifiers = modifiers & Keys.Modifiers; }
        internal Keys KeyCode { get; }
        internal Keys Modifiers { get; }
        public bool Equals(Keystroke o) => o != null && o.KeyCode == KeyCode && o.Modifiers == Modifiers;
        public override bool Equals(object obj) => Equals(obj as Keystroke);
        public override int GetHashCode() => (int)KeyCode ^ ((int)Modifiers >> 8);
    }

    /// <summary>The actions a key can be mapped to.</summary>
    public static class SpreadActions
    {
        public static readonly object None = "None";
        public static readonly object MoveToNextRow = "MoveToNextRow";
        public static readonly object MoveToPreviousRow = "MoveToPreviousRow";
        public static readonly object MoveToNextColumn = "MoveToNextColumn";
        public static readonly object MoveToPreviousColumn = "MoveToPreviousColumn";
        public static readonly object MoveToNextColumnWrap = "MoveToNextColumnWrap";
        public static readonly object MoveToPreviousColumnWrap = "MoveToPreviousColumnWrap";
        public static readonly object MoveToFirstColumn = "MoveToFirstColumn";
        public static readonly object MoveToLastColumn = "MoveToLastColumn";
        public static readonly object MoveToFirstRow = "MoveToFirstRow";
        public static readonly object MoveToLastRow = "MoveToLastRow";
        public static readonly object MoveToNextPageOfRows = "MoveToNextPageOfRows";
        public static readonly object MoveToPreviousPageOfRows = "MoveToPreviousPageOfRows";
        public static readonly object StartEditing = "StartEditing";
        public static readonly object StopEditing = "StopEditing";
        public static readonly object CancelEditing = "CancelEditing";
        public static readonly object ClearCell = "ClearCell";
    }

    /// <summary>Keys to actions.</summary>
    public class InputMap
    {
        readonly Dictionary<Keystroke, object> map = new Dictionary<Keystroke, object>();
        public InputMap() { }
        public void Put(Keystroke keystroke, object action) => map[keystroke] = action;
        internal object Get(Keystroke keystroke) => map.TryGetValue(keystroke, out var a) ? a : null;
    }
}
