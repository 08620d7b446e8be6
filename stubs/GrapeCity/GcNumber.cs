// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors.GcNumber and the number fields of
// GrapeCity.Win.Editors.Fields): a numeric editor holding Value As Decimal? . While focused it shows the value
// in its input Fields (integer digits, decimal digits); otherwise in its DisplayFields (sign, grouped integer
// part, decimals) or the AlternateText for null and zero. Typing takes digits, one decimal point and a sign the
// ValueSign allows, within the digit counts; Up/Down, the wheel or a SpinButton spin the value.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Windows.Forms;
using GrapeCity.Win.Editors.Fields;

namespace GrapeCity.Win.Editors.Fields
{
    /// <summary>Integer part of a number: digit counts and grouping.</summary>
    public class NumberIntegerPartField
    {
        public NumberIntegerPartField() { MinDigits = 1; MaxDigits = 9; GroupSizes = new int[0]; GroupSeparator = ','; }
        public int MinDigits { get; set; }
        public int MaxDigits { get; set; }
        public int[] GroupSizes { get; set; }
        public char GroupSeparator { get; set; }
    }

    /// <summary>Decimal part of a number: digit counts.</summary>
    public class NumberDecimalPartField
    {
        public NumberDecimalPartField() { MinDigits = 0; MaxDigits = 0; }
        public int MinDigits { get; set; }
        public int MaxDigits { get; set; }
    }

    /// <summary>The input fields of a GcNumber.</summary>
    public class NumberFields
    {
        public NumberFields() { IntegerPart = new NumberIntegerPartField(); DecimalPart = new NumberDecimalPartField(); }
        public NumberIntegerPartField IntegerPart { get; private set; }
        public NumberDecimalPartField DecimalPart { get; private set; }
    }

    /// <summary>A field of the display format of a GcNumber.</summary>
    public abstract class NumberDisplayField
    {
    }

    /// <summary>Shows "-" before a negative value.</summary>
    public class NumberSignDisplayField : NumberDisplayField
    {
    }

    /// <summary>Shows the integer part, grouped.</summary>
    public class NumberIntegerPartDisplayField : NumberDisplayField
    {
        public NumberIntegerPartDisplayField() { MinDigits = 1; GroupSizes = new int[0]; GroupSeparator = ','; }
        public int MinDigits { get; set; }
        public int[] GroupSizes { get; set; }
        public char GroupSeparator { get; set; }
    }

    /// <summary>Shows the decimal separator (only when decimals follow).</summary>
    public class NumberDecimalSeparatorDisplayField : NumberDisplayField
    {
    }

    /// <summary>Shows the decimal part with MinDigits to MaxDigits digits.</summary>
    public class NumberDecimalPartDisplayField : NumberDisplayField
    {
        public int MinDigits { get; set; }
        public int MaxDigits { get; set; }
    }

    /// <summary>The display fields of a GcNumber (empty: the value is shown as in the input fields).</summary>
    public class NumberDisplayFieldCollection : IEnumerable<NumberDisplayField>
    {
        private readonly List<NumberDisplayField> _list = new List<NumberDisplayField>();
        private readonly Action _changed;

        internal NumberDisplayFieldCollection(Action changed) { _changed = changed; }

        public int Count { get { return _list.Count; } }
        public NumberDisplayField this[int index] { get { return _list[index]; } }

        public void Add(NumberDisplayField field) { if (field != null) { _list.Add(field); _changed(); } }

        public void AddRange(NumberDisplayField[] fields)
        {
            if (fields == null) return;
            foreach (var f in fields) if (f != null) _list.Add(f);
            _changed();
        }

        public void Clear() { _list.Clear(); _changed(); }

        public IEnumerator<NumberDisplayField> GetEnumerator() { return _list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _list.GetEnumerator(); }
    }
}

namespace GrapeCity.Win.Editors
{
    /// <summary>A text shown instead of a value.</summary>
    public class AlternateText
    {
        public AlternateText() { Text = ""; }
        public string Text { get; set; }
    }

    /// <summary>Texts shown for null and zero, while editing (Null, Zero) and otherwise (DisplayNull, DisplayZero).</summary>
    public class NumberAlternateText
    {
        public NumberAlternateText() { Null = new AlternateText(); Zero = new AlternateText(); DisplayNull = new AlternateText(); DisplayZero = new AlternateText(); }
        public AlternateText Null { get; private set; }
        public AlternateText Zero { get; private set; }
        public AlternateText DisplayNull { get; private set; }
        public AlternateText DisplayZero { get; private set; }
    }

    /// <summary>Base of the editors built from fields (numbers, dates).</summary>
    public class FieldsEditorControl : EditBase
    {
        /// <summary>The text as shown when the editor does not have the focus.</summary>
        public virtual string DisplayText { get { return DisplayedText; } }
        public HighlightText HighlightText { get; set; }
        public char PromptChar { get; set; }

        protected override bool UsesBaseMaxLength { get { return false; } }

        protected override void OnGotFocus(EventArgs e)
        {
            RefreshDisplay();
            base.OnGotFocus(e);
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            if (!ContainsFocus) CommitEdit();
            RefreshDisplay();
        }

        protected override void OnValidating(System.ComponentModel.CancelEventArgs e)
        {
            CommitEdit();
            base.OnValidating(e);
        }

        /// <summary>Takes the typed text as the value (or handles it as invalid) when editing ends.</summary>
        protected virtual void CommitEdit() { }

        /// <summary>Whether the editor shows its input form (focused) rather than its display form.</summary>
        protected bool Editing { get { return Focused; } }
    }

    public class GcNumber : FieldsEditorControl
    {
        private decimal? _value = 0m;
        private decimal? _lastValid = 0m;
        private decimal _maxValue = 999999999999999m;
        private decimal _minValue = -999999999999999m;
        private ValueSignControl _valueSign = ValueSignControl.Both;
        private bool _dirtyEdit;

        public GcNumber()
        {
            Fields = new NumberFields();
            DisplayFields = new NumberDisplayFieldCollection(RefreshDisplay);
            AlternateText = new NumberAlternateText();
            DropDown.AllowDrop = false;
            ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            RefreshDisplay();
        }

        public NumberFields Fields { get; private set; }
        public NumberDisplayFieldCollection DisplayFields { get; private set; }
        public NumberAlternateText AlternateText { get; private set; }

        /// <summary>Selects the whole text when the editor gets the focus.</summary>
        public bool HighlightText { get; set; }

        /// <summary>When the user deletes all digits: True gives null, False gives 0.</summary>
        public bool AllowDeleteToNull { get; set; }

        public decimal MaxValue { get { return _maxValue; } set { _maxValue = value; } }
        public decimal MinValue { get { return _minValue; } set { _minValue = value; } }

        /// <summary>Which sign may be entered; changing it turns the present value to a sign it allows.</summary>
        public ValueSignControl ValueSign
        {
            get { return _valueSign; }
            set
            {
                _valueSign = value;
                if (_value.HasValue && _value.Value != 0)
                {
                    if (value == ValueSignControl.Positive && _value.Value < 0) Value = -_value.Value;
                    else if (value == ValueSignControl.Negative && _value.Value > 0) Value = -_value.Value;
                }
            }
        }

        /// <summary>The value; null when empty. Setting it marks the editor modified when it changes.</summary>
        public decimal? Value
        {
            get { return _value; }
            set
            {
                bool changed = _value != value;
                _value = value;
                _lastValid = value;
                _dirtyEdit = false;
                RefreshDisplay();
                if (changed) MarkModified();
            }
        }

        protected override bool SelectAllOnEnter { get { return HighlightText; } }
        protected override bool SupportsSpin { get { return true; } }

        // ---- formatting -------------------------------------------------------------------------------

        private static string Group(string digits, int[] sizes, char sep)
        {
            if (sizes == null || sizes.Length == 0 || sizes[0] <= 0 || sep == '\0') return digits;
            var parts = new List<string>();
            int end = digits.Length, gi = 0;
            while (end > 0)
            {
                int size = sizes[Math.Min(gi, sizes.Length - 1)];
                if (size <= 0) { parts.Insert(0, digits.Substring(0, end)); end = 0; break; }
                int start = Math.Max(0, end - size);
                parts.Insert(0, digits.Substring(start, end - start));
                end = start; gi++;
            }
            return string.Join(sep.ToString(), parts.ToArray());
        }

        private static string FormatNumber(decimal v, int intMin, int[] groups, char sep, int decMin, int decMax, bool sign)
        {
            decimal a = Math.Abs(Math.Round(v, Math.Max(0, Math.Min(decMax, 28)), MidpointRounding.AwayFromZero));
            string s = a.ToString("0.############################", CultureInfo.InvariantCulture);
            string ip = s, dp = "";
            int dot = s.IndexOf('.');
            if (dot >= 0) { ip = s.Substring(0, dot); dp = s.Substring(dot + 1); }
            if (dp.Length > decMax) dp = dp.Substring(0, decMax);
            while (dp.Length < decMin) dp += "0";
            if (ip == "0" && intMin == 0 && dp.Length > 0) ip = "";
            while (ip.Length < intMin) ip = "0" + ip;
            string text = Group(ip, groups, sep);
            if (dp.Length > 0) text += "." + dp;
            if (sign && v < 0 && a != 0) text = "-" + text;
            return text;
        }

        /// <summary>The value as typed: integer digits with the input grouping, and decimals as far as set.</summary>
        private string EditText(decimal v)
        {
            var ip = Fields.IntegerPart; var dp = Fields.DecimalPart;
            return FormatNumber(v, Math.Max(ip.MinDigits, 0), ip.GroupSizes, ip.GroupSeparator, dp.MinDigits, dp.MaxDigits, true);
        }

        public override string DisplayText
        {
            get
            {
                if (!_value.HasValue) return AlternateText.DisplayNull.Text ?? "";
                decimal v = _value.Value;
                if (v == 0 && !string.IsNullOrEmpty(AlternateText.DisplayZero.Text)) return AlternateText.DisplayZero.Text;
                if (DisplayFields.Count == 0) return EditText(v);
                var sb = new StringBuilder();
                bool negShown = false;
                NumberIntegerPartDisplayField ipf = null; NumberDecimalPartDisplayField dpf = null; bool hasSep = false;
                foreach (var f in DisplayFields)
                {
                    if (f is NumberSignDisplayField) negShown = true;
                    else if (f is NumberIntegerPartDisplayField) ipf = (NumberIntegerPartDisplayField)f;
                    else if (f is NumberDecimalPartDisplayField) dpf = (NumberDecimalPartDisplayField)f;
                    else if (f is NumberDecimalSeparatorDisplayField) hasSep = true;
                }
                int decMin = dpf != null && hasSep ? dpf.MinDigits : 0;
                int decMax = dpf != null && hasSep ? Math.Max(dpf.MaxDigits, dpf.MinDigits) : 0;
                if (ipf == null) ipf = new NumberIntegerPartDisplayField();
                return FormatNumber(v, ipf.MinDigits, ipf.GroupSizes, ipf.GroupSeparator, decMin, decMax, negShown);
            }
        }

        protected override void RefreshDisplay()
        {
            if (Fields == null || AlternateText == null) return;
            string text;
            if (Editing)
            {
                if (_dirtyEdit) return;
                if (!_value.HasValue) text = AlternateText.Null.Text ?? "";
                else if (_value.Value == 0 && !string.IsNullOrEmpty(AlternateText.Zero.Text)) text = AlternateText.Zero.Text;
                else text = EditText(_value.Value);
            }
            else text = DisplayText;
            SetDisplayedText(text);
        }

        // ---- parsing and input ------------------------------------------------------------------------

        /// <summary>Reads a number written with group separators, a sign and a decimal point.</summary>
        internal static bool TryParse(string text, out decimal? value)
        {
            value = null;
            string t = (text ?? "").Trim();
            if (t.Length == 0) return true;
            var sb = new StringBuilder();
            bool neg = false;
            foreach (char ch in t)
            {
                char c = ch >= '０' && ch <= '９' ? (char)('0' + (ch - '０')) : ch;
                if (c == '-' || c == '－' || c == '▲' || c == '△') neg = true;
                else if (c == '(') neg = true;
                else if ((c >= '0' && c <= '9') || c == '.') sb.Append(c);
                else if (c == ',' || c == ' ' || c == '+' || c == ')' || c == '\\' || c == '¥' || c == '$') continue;
                else return false;
            }
            if (sb.Length == 0) return true;
            decimal d;
            if (!decimal.TryParse(sb.ToString(), NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, out d)) return false;
            value = neg ? -d : d;
            return true;
        }

        protected override void SetTextCore(string value)
        {
            decimal? v;
            if (TryParse(value, out v)) Value = v;
            else Value = null;
        }

        protected override bool IsCharAllowed(char c)
        {
            return (c >= '0' && c <= '9') || c == '.' || c == '-' || c == '+' || c == ',';
        }

        protected override bool AcceptChar(char c)
        {
            string t = DisplayedText;
            if (c == '-' || c == '+')
            {
                // A sign key flips the sign of what is typed, where ValueSign allows the result.
                if (_valueSign == ValueSignControl.Positive && c == '-') return false;
                if (_valueSign == ValueSignControl.Negative && c == '+') return false;
                bool neg = t.StartsWith("-");
                string nt = c == '-' ? (neg ? t.Substring(1) : "-" + t) : (neg ? t.Substring(1) : t);
                if (nt != t)
                {
                    int caret = SelectionStart + (nt.Length - t.Length);
                    if (!RaiseTextChanging(nt)) return false;
                    ApplyUserText(nt);
                    SetDisplayedText(nt);
                    SelectionStart = Math.Max(0, Math.Min(caret, nt.Length));
                }
                return false;
            }
            if (c == ',') return false;
            int start = Math.Min(SelectionStart, t.Length);
            string r = t.Substring(0, start) + c + t.Substring(start + Math.Min(SelectionLength, t.Length - start));
            return DigitsFit(r);
        }

        /// <summary>Whether a typed text keeps within the integer and decimal digits of the input fields.</summary>
        private bool DigitsFit(string r)
        {
            string plain = r.Replace(",", "").Replace("-", "");
            int dot = plain.IndexOf('.');
            if (dot >= 0 && plain.IndexOf('.', dot + 1) >= 0) return false;
            if (dot >= 0 && Fields.DecimalPart.MaxDigits <= 0) return false;
            string ip = dot >= 0 ? plain.Substring(0, dot) : plain;
            string dp = dot >= 0 ? plain.Substring(dot + 1) : "";
            ip = ip.TrimStart('0');
            if (Fields.IntegerPart.MaxDigits > 0 && ip.Length > Fields.IntegerPart.MaxDigits) return false;
            if (dp.Length > Math.Max(0, Fields.DecimalPart.MaxDigits)) return false;
            return true;
        }

        protected override bool FitsLength(string s) { return DigitsFit(s); }

        protected override void OnUserTextChanged()
        {
            ApplyUserText(DisplayedText);
        }

        private void ApplyUserText(string text)
        {
            decimal? v;
            if (!TryParse(text, out v)) return;
            if (!v.HasValue && !AllowDeleteToNull && text.Trim().Length == 0) v = 0m;
            if (v.HasValue && _valueSign == ValueSignControl.Negative && v.Value > 0) v = -v.Value;
            if (v.HasValue && _valueSign == ValueSignControl.Positive && v.Value < 0) v = -v.Value;
            _dirtyEdit = true;
            bool changed = _value != v;
            _value = v;
            if (changed) MarkModified();
        }

        protected override void CommitEdit()
        {
            if (!_dirtyEdit) return;
            _dirtyEdit = false;
            if (_value.HasValue && (_value.Value > _maxValue || _value.Value < _minValue))
            {
                decimal? fixedValue = OnValueOutOfRange(_value.Value, _lastValid);
                bool changed = _value != fixedValue;
                _value = fixedValue;
                if (changed) MarkModified();
            }
            _lastValid = _value;
        }

        /// <summary>
        /// The value the editor takes when an entered value lies outside MinValue..MaxValue; by default the value
        /// it had before the edit.
        /// </summary>
        protected virtual decimal? OnValueOutOfRange(decimal entered, decimal? previous)
        {
            return previous;
        }

        protected internal override void SpinBy(int direction)
        {
            decimal step = Spin.Increment == 0 ? 1 : Spin.Increment;
            decimal v = (_value ?? 0m) + direction * step;
            if (v > _maxValue) v = Spin.Wrap ? _minValue : _maxValue;
            if (v < _minValue) v = Spin.Wrap ? _maxValue : _minValue;
            Value = v;
            if (Focused) SelectAll();
        }

        /// <summary>Sets the value to its negative (shortcut SwitchSign), where ValueSign allows it.</summary>
        internal void SwitchSign()
        {
            CommitEdit();
            if (!_value.HasValue || _value.Value == 0) return;
            decimal v = -_value.Value;
            if (_valueSign == ValueSignControl.Positive && v < 0) return;
            if (_valueSign == ValueSignControl.Negative && v > 0) return;
            Value = v;
        }
    }
}
