// Stand-in for GrapeCity InputMan: GcShortcut, shortcut keys per control. A key registered for the
// focused control runs its action on the target object (an editor's own action such as
// SwitchDropDown or ShortcutClear, or the GcShortcut's NextControl/PreviousControl) before the
// control sees the key.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    public class ShortcutCollection
    {
        internal readonly List<Keys> Keys = new List<Keys>();
        internal readonly List<object> Targets = new List<object>();
        internal readonly List<string> Actions = new List<string>();

        public ShortcutCollection() { }

        public ShortcutCollection(Keys[] keys, object[] targets, string[] actions)
        {
            for (int i = 0; i < keys.Length; i++)
            {
                Keys.Add(keys[i]);
                Targets.Add(targets != null && i < targets.Length ? targets[i] : null);
                Actions.Add(actions != null && i < actions.Length ? actions[i] : "");
            }
        }
    }

    public class GcShortcut : Component, IMessageFilter
    {
        private static readonly Dictionary<Control, Dictionary<Keys, KeyValuePair<object, string>>> Map =
            new Dictionary<Control, Dictionary<Keys, KeyValuePair<object, string>>>();
        private static bool _filterAdded;

        public GcShortcut() { }
        public GcShortcut(IContainer container) { container?.Add(this); }

        /// <summary>Registers the control's shortcut keys; a key registered again takes the new action,
        /// the control's other keys stay.</summary>
        public void SetShortcuts(Control control, ShortcutCollection shortcuts)
        {
            if (control == null) return;
            lock (Map)
            {
                if (!Map.TryGetValue(control, out var keys))
                {
                    keys = new Dictionary<Keys, KeyValuePair<object, string>>();
                    Map[control] = keys;
                    control.Disposed += (s, e) => Forget((Control)s);
                }
                if (shortcuts == null) { keys.Clear(); return; }
                for (int i = 0; i < shortcuts.Keys.Count; i++)
                    keys[shortcuts.Keys[i]] = new KeyValuePair<object, string>(shortcuts.Targets[i] ?? this, shortcuts.Actions[i]);
                if (!_filterAdded) { _filterAdded = true; Application.AddMessageFilter(this); }
            }
        }

        internal static void Forget(Control c)
        {
            lock (Map) Map.Remove(c);
        }

        /// <summary>Runs the action registered for the key on the control; true if one ran.</summary>
        internal static bool Run(Control control, Keys keyData)
        {
            KeyValuePair<object, string> entry;
            lock (Map)
            {
                if (control == null || !Map.TryGetValue(control, out var keys) || !keys.TryGetValue(keyData, out entry)) return false;
            }
            if (!control.Enabled || !control.Visible) return false;
            return RunAction(control, entry.Key, entry.Value);
        }

        private static bool RunAction(Control source, object target, string action)
        {
            switch (action)
            {
                case "NextControl":
                case "PreviousControl":
                    Control root = source.FindForm() ?? (Control)source.TopLevelControl ?? source.Parent;
                    if (root == null) return false;
                    return root.SelectNextControl(source, action == "NextControl", true, true, true);
            }
            if (target is EditBase editor) return editor.RunAction(action);
            return false;
        }

        // Keys of controls that are no editors (check boxes, buttons ...) reach their KeyDown first,
        // so they are caught here, before any control sees them.
        bool IMessageFilter.PreFilterMessage(ref Message m)
        {
            const int WM_KEYDOWN = 0x100, WM_SYSKEYDOWN = 0x104;
            if (m.Msg != WM_KEYDOWN && m.Msg != WM_SYSKEYDOWN) return false;
            Control c = Control.FromHandle(m.HWnd);
            if (c == null || c is EditBase) return false;       // editors run theirs in ProcessCmdKey
            Keys keyData = (Keys)(unchecked((int)(long)m.WParam)) & Keys.KeyCode | Control.ModifierKeys;
            return Run(c, keyData);
        }
    }
}
