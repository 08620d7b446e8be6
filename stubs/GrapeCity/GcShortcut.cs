// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors.GcShortcut / ShortcutCollection and
// GcIme / ReadingStringOutput). GcShortcut maps keys pressed in a control to actions on a target (NextControl,
// PreviousControl, ShortcutClear, SwitchDropDown, SwitchSign, SetZero, SetNow, ApplyRecommendedValue); the
// action runs after the control's own KeyDown handlers, when none of them handled the key and no drop-down
// is open. GcIme writes the
// kana typed into a box to its reading box (there is no IME composition to read here).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    /// <summary>Keys of one control, each with the object it acts on and the action's name.</summary>
    public class ShortcutCollection
    {
        private readonly List<Keys> _keys = new List<Keys>();
        private readonly List<object> _targets = new List<object>();
        private readonly List<string> _actions = new List<string>();

        public ShortcutCollection() { }

        public ShortcutCollection(Keys[] keys, object[] targets, string[] actions)
        {
            if (keys == null) return;
            for (int i = 0; i < keys.Length; i++)
                Add(keys[i], targets != null && i < targets.Length ? targets[i] : null, actions != null && i < actions.Length ? actions[i] : "");
        }

        public int Count { get { return _keys.Count; } }

        /// <summary>Adds (or replaces) the action of a key.</summary>
        public void Add(Keys key, object target, string action)
        {
            int i = _keys.IndexOf(key);
            if (i >= 0) { _targets[i] = target; _actions[i] = action ?? ""; return; }
            _keys.Add(key); _targets.Add(target); _actions.Add(action ?? "");
        }

        public bool Contains(Keys key) { return _keys.IndexOf(key) >= 0; }

        public void Remove(Keys key)
        {
            int i = _keys.IndexOf(key);
            if (i < 0) return;
            _keys.RemoveAt(i); _targets.RemoveAt(i); _actions.RemoveAt(i);
        }

        internal bool TryGet(Keys key, out object target, out string action)
        {
            int i = _keys.IndexOf(key);
            target = i >= 0 ? _targets[i] : null;
            action = i >= 0 ? _actions[i] : null;
            return i >= 0;
        }
    }

    /// <summary>Keyboard shortcuts of the controls of a form.</summary>
    public class GcShortcut : Component
    {
        private readonly Dictionary<Control, ShortcutCollection> _map = new Dictionary<Control, ShortcutCollection>();

        public GcShortcut() { }

        public GcShortcut(IContainer container) : this() { if (container != null) container.Add(this); }

        /// <summary>Sets the shortcuts of a control (replacing those it had).</summary>
        public void SetShortcuts(Control control, ShortcutCollection shortcuts)
        {
            if (control == null) return;
            if (!_map.ContainsKey(control))
            {
                // An editor runs its shortcuts itself once all of its KeyDown handlers have run (EditBase.OnKeyDown):
                // the order of the handlers can change (VB adds a form's Handles again when a WithEvents control is
                // passed ByRef), and a handler added here would then run before them.
                if (control is EditBase) ((EditBase)control).Shortcuts.Add(this);
                else control.KeyDown += OnControlKeyDown;
                control.Disposed += OnControlDisposed;
            }
            _map[control] = shortcuts ?? new ShortcutCollection();
        }

        /// <summary>The shortcuts of a control (an empty collection when it has none).</summary>
        public ShortcutCollection GetShortcuts(Control control)
        {
            ShortcutCollection sc;
            return control != null && _map.TryGetValue(control, out sc) ? sc : new ShortcutCollection();
        }

        private void OnControlDisposed(object sender, EventArgs e)
        {
            var c = (Control)sender;
            c.KeyDown -= OnControlKeyDown;
            if (c is EditBase) ((EditBase)c).Shortcuts.Remove(this);
            _map.Remove(c);
        }

        internal void OnControlKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Handled) return;
            var control = sender as Control;
            ShortcutCollection sc;
            if (control == null || !_map.TryGetValue(control, out sc)) return;
            // While an editor shows its drop-down, the keys belong to the drop-down.
            if (control is EditBase && ((EditBase)control).DroppedDown) return;
            object target; string action;
            if (!sc.TryGet(e.KeyData, out target, out action)) return;
            if (Run(control, target ?? control, action))
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
            }
        }

        /// <summary>Runs a named action; false when it does not apply to the target.</summary>
        internal static bool Run(Control source, object target, string action)
        {
            var editor = target as EditBase;
            switch (action)
            {
                case "NextControl":
                case "PreviousControl":
                    {
                        Control from = target as Control ?? source;
                        Form form = from.FindForm();
                        // A KeyDown handler may already have moved the focus on; it is not moved twice.
                        if (form == null || !from.ContainsFocus) return false;
                        form.SelectNextControl(from, action == "NextControl", true, true, true);
                        return true;
                    }
                case "SwitchDropDown":
                    if (editor == null || editor.ReadOnly) return false;
                    editor.DroppedDown = !editor.DroppedDown;
                    return true;
                case "ShortcutClear":
                    if (editor == null || editor.ReadOnly) return false;
                    if (editor is GcNumber) ((GcNumber)editor).Value = null;
                    else if (editor is GcDate) ((GcDate)editor).Value = null;
                    else if (editor is GcComboBox && ((GcComboBox)editor).DropDownStyle == ComboBoxStyle.DropDownList) ((GcComboBox)editor).SelectedIndex = -1;
                    else editor.Text = "";
                    return true;
                case "SwitchSign":
                    if (!(editor is GcNumber) || editor.ReadOnly) return false;
                    ((GcNumber)editor).SwitchSign();
                    return true;
                case "SetZero":
                    if (!(editor is GcNumber) || editor.ReadOnly) return false;
                    ((GcNumber)editor).Value = 0m;
                    editor.SelectAll();
                    return true;
                case "SetNow":
                case "ApplyRecommendedValue":
                    if (!(editor is GcDate) || editor.ReadOnly) return false;
                    ((GcDate)editor).SetNow();
                    return true;
            }
            return false;
        }
    }

    /// <summary>Where the reading of a box goes, and in which kana.</summary>
    public class ReadingStringOutput
    {
        public ReadingStringOutput(Control target) : this(target, ReadingStringOutputMode.Normal) { }

        public ReadingStringOutput(Control target, ReadingStringOutputMode mode)
        {
            Target = target;
            Mode = mode;
        }

        public Control Target { get; private set; }
        public ReadingStringOutputMode Mode { get; private set; }
    }

    /// <summary>Writes the kana typed into a box to the box's reading box.</summary>
    public class GcIme : Component
    {
        private readonly Dictionary<Control, ReadingStringOutput> _map = new Dictionary<Control, ReadingStringOutput>();
        private readonly Dictionary<Control, string> _last = new Dictionary<Control, string>();

        public GcIme() { }

        public GcIme(IContainer container) : this() { if (container != null) container.Add(this); }

        public void SetReadingStringOutput(Control control, ReadingStringOutput output)
        {
            if (control == null) return;
            if (!_map.ContainsKey(control)) control.TextChanged += OnSourceTextChanged;
            if (output == null || output.Target == null) { control.TextChanged -= OnSourceTextChanged; _map.Remove(control); _last.Remove(control); return; }
            _map[control] = output;
            _last[control] = control.Text;
        }

        private void OnSourceTextChanged(object sender, EventArgs e)
        {
            var c = (Control)sender;
            ReadingStringOutput output;
            if (!_map.TryGetValue(c, out output)) return;
            string old, now = c.Text;
            _last.TryGetValue(c, out old);
            _last[c] = now;
            old = old ?? "";
            // Only what the user types counts; text set by code (a record being shown) is not a reading.
            if (!c.Focused || now.Length <= old.Length) return;
            int p = 0;
            while (p < old.Length && old[p] == now[p]) p++;
            int s = 0;
            while (s < old.Length - p && old[old.Length - 1 - s] == now[now.Length - 1 - s]) s++;
            string inserted = now.Substring(p, now.Length - p - s);
            var kana = new StringBuilder();
            foreach (char ch in inserted) if (Kana.IsKana(ch)) kana.Append(ch);
            if (kana.Length == 0) return;
            output.Target.Text = output.Target.Text + Kana.Convert(kana.ToString(), output.Mode);
        }
    }

    /// <summary>Hiragana, katakana and half-width katakana conversions.</summary>
    internal static class Kana
    {
        private const string Full = "ァアィイゥウェエォオカガキギクグケゲコゴサザシジスズセゼソゾタダチヂッツヅテデトドナニヌネノハバパヒビピフブプヘベペホボポマミムメモャヤュユョヨラリルレロヮワヰヱヲンヴー・";
        private static readonly string[] Half =
        {
            "ｧ","ｱ","ｨ","ｲ","ｩ","ｳ","ｪ","ｴ","ｫ","ｵ","ｶ","ｶﾞ","ｷ","ｷﾞ","ｸ","ｸﾞ","ｹ","ｹﾞ","ｺ","ｺﾞ","ｻ","ｻﾞ","ｼ","ｼﾞ","ｽ","ｽﾞ","ｾ","ｾﾞ","ｿ","ｿﾞ",
            "ﾀ","ﾀﾞ","ﾁ","ﾁﾞ","ｯ","ﾂ","ﾂﾞ","ﾃ","ﾃﾞ","ﾄ","ﾄﾞ","ﾅ","ﾆ","ﾇ","ﾈ","ﾉ","ﾊ","ﾊﾞ","ﾊﾟ","ﾋ","ﾋﾞ","ﾋﾟ","ﾌ","ﾌﾞ","ﾌﾟ","ﾍ","ﾍﾞ","ﾍﾟ","ﾎ","ﾎﾞ","ﾎﾟ",
            "ﾏ","ﾐ","ﾑ","ﾒ","ﾓ","ｬ","ﾔ","ｭ","ﾕ","ｮ","ﾖ","ﾗ","ﾘ","ﾙ","ﾚ","ﾛ","ﾜ","ﾜ","ｲ","ｴ","ｦ","ﾝ","ｳﾞ","ｰ","･"
        };

        public static bool IsKana(char c)
        {
            return (c >= '\u3041' && c <= '\u3096') || (c >= '\u30A1' && c <= '\u30FC') || (c >= '\uFF66' && c <= '\uFF9F');
        }

        private static string ToFullKatakana(string s)
        {
            var sb = new StringBuilder();
            for (int i = 0; i < s.Length; i++)
            {
                char c = s[i];
                if (c >= '\u3041' && c <= '\u3096') { sb.Append((char)(c + 0x60)); continue; }
                if (c >= '\uFF66' && c <= '\uFF9F')
                {
                    string two = i + 1 < s.Length ? s.Substring(i, 2) : null;
                    int k = two != null ? Array.IndexOf(Half, two) : -1;
                    if (k >= 0) { sb.Append(Full[k]); i++; continue; }
                    k = Array.IndexOf(Half, c.ToString());
                    if (k >= 0) { sb.Append(Full[k]); continue; }
                }
                sb.Append(c);
            }
            return sb.ToString();
        }

        public static string Convert(string s, ReadingStringOutputMode mode)
        {
            string full = ToFullKatakana(s);
            switch (mode)
            {
                case ReadingStringOutputMode.Hiragana:
                    {
                        var sb = new StringBuilder();
                        foreach (char c in full) sb.Append(c >= '\u30A1' && c <= '\u30F6' ? (char)(c - 0x60) : c);
                        return sb.ToString();
                    }
                case ReadingStringOutputMode.FullWidthKatakana:
                    return full;
                default:
                    {
                        var sb = new StringBuilder();
                        foreach (char c in full)
                        {
                            int k = Full.IndexOf(c);
                            sb.Append(k >= 0 ? Half[k] : c.ToString());
                        }
                        return sb.ToString();
                    }
            }
        }
    }
}
