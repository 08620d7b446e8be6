// Stand-in for FarPoint Spread for WinForms (MiteRio): cell types. Each one turns a cell value into the text
// shown (Cell.Text) and turns what the user typed back into a value; check boxes toggle, buttons click.
// Written from the callers in this tree.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace FarPoint.Win.Spread.CellType
{
    /// <summary>What every cell type is seen as by cells, columns and styles.</summary>
    public interface ICellType { }

    /// <summary>Common part of the cell types: value to text, and text typed in to value.</summary>
    [Serializable]
    public abstract class BaseCellType : ICellType
    {
        /// <summary>Text shown for the value.</summary>
        internal virtual string Format(object value)
        {
            if (value == null || value is DBNull) return "";
            if (value is bool b) return b ? "True" : "False";
            if (value is DateTime d) return d.ToString(d.TimeOfDay == TimeSpan.Zero ? "yyyy/MM/dd" : "yyyy/MM/dd H:mm:ss", CultureInfo.InvariantCulture);
            if (value is IFormattable f) return f.ToString(null, CultureInfo.CurrentCulture);
            return value.ToString();
        }

        /// <summary>Value for typed text; false when the text is not acceptable for this type.</summary>
        internal virtual bool TryParse(string text, out object value)
        {
            value = string.IsNullOrEmpty(text) ? null : text;
            return true;
        }

        /// <summary>True for types that the user edits in a text box.</summary>
        internal virtual bool IsTextEditable => true;
        internal virtual int MaxLengthForEditor => 0;
        internal virtual CharacterCasing CasingForEditor => CharacterCasing.Normal;
        internal virtual bool MultilineForEditor => false;
        internal virtual CellHorizontalAlignment DefaultAlignment => CellHorizontalAlignment.Left;
        internal virtual Color ForeColorFor(object value, Color normal) => normal;
    }

    /// <summary>The default cell type: shows the value as it is; typed text is kept as text.</summary>
    [Serializable]
    public class GeneralCellType : BaseCellType
    {
        internal override CellHorizontalAlignment DefaultAlignment => CellHorizontalAlignment.Left;
    }

    /// <summary>Plain text.</summary>
    [Serializable]
    public class TextCellType : BaseCellType
    {
        public FarPoint.Win.SuperEdit.AcceptsArrowKeys AcceptsArrowKeys { get; set; }
        public CharacterCasing CharacterCasing { get; set; } = CharacterCasing.Normal;
        /// <summary>
        /// CharacterSet is stored but never applied here; in Spread it limits which characters the
        /// editor accepts.
        /// </summary>
        public CharacterSet CharacterSet { get; set; } = CharacterSet.AllChars;
        public bool DropDownButton { get; set; }
        public int MaxLength { get; set; } = 255;
        public bool WordWrap { get; set; }
        public bool Multiline { get; set; }

        internal override string Format(object value)
        {
            var s = base.Format(value);
            if (CharacterCasing == CharacterCasing.Upper) s = s.ToUpperInvariant();
            else if (CharacterCasing == CharacterCasing.Lower) s = s.ToLowerInvariant();
            return s;
        }
        internal override bool TryParse(string text, out object value)
        {
            if (MaxLength > 0 && text != null && text.Length > MaxLength) text = text.Substring(0, MaxLength);
            value = string.IsNullOrEmpty(text) ? null : text;
            return true;
        }
        internal override int MaxLengthForEditor => MaxLength;
        internal override CharacterCasing CasingForEditor => CharacterCasing;
        internal override bool MultilineForEditor => WordWrap || Multiline;
    }

    /// <summary>Numbers shown with a fixed number of decimals, optional thousands separators and range.</summary>
    [Serializable]
    public class NumberCellType : BaseCellType
    {
        public int DecimalPlaces { get; set; } = 2;
        public bool ShowSeparator { get; set; }
        public string Separator { get; set; } = ",";
        public string DecimalSeparator { get; set; } = ".";
        public bool FixedPoint { get; set; } = true;
        public LeadingZero LeadingZero { get; set; } = LeadingZero.UseRegional;
        public bool NegativeRed { get; set; }
        /// <summary>False shows a zero value as an empty cell.</summary>
        public bool ShowZero { get; set; } = true;
        public double MaximumValue { get; set; } = 99999999999999;
        public double MinimumValue { get; set; } = -99999999999999;

        internal virtual decimal MaxValue => ToDecimalSafe(MaximumValue);
        internal virtual decimal MinValue => ToDecimalSafe(MinimumValue);
        internal virtual string Symbol => "";
        internal virtual object Box(decimal d) => (double)d;

        internal static decimal ToDecimalSafe(double d) =>
            d >= (double)decimal.MaxValue ? decimal.MaxValue : d <= (double)decimal.MinValue ? decimal.MinValue : (decimal)d;

        /// <summary>Number held by a cell value, or null when the value is empty or not a number.</summary>
        internal static decimal? ToNumber(object value)
        {
            if (value == null || value is DBNull) return null;
            try
            {
                switch (value)
                {
                    case decimal m: return m;
                    case double d: return double.IsNaN(d) || double.IsInfinity(d) ? (decimal?)null : ToDecimalSafe(d);
                    case float f: return ToDecimalSafe(f);
                    case bool b: return b ? 1 : 0;
                    case string s:
                        s = s.Trim().Replace(",", "").Replace("¥", "").Replace("\\", "");
                        if (s.Length == 0) return null;
                        if (decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out var r)) return r;
                        return null;
                    case IConvertible c: return Convert.ToDecimal(c, CultureInfo.InvariantCulture);
                }
            }
            catch (Exception) { }
            return null;
        }

        internal override string Format(object value)
        {
            var n = ToNumber(value);
            if (n == null) return value is string s ? s : "";
            decimal v = Math.Round(n.Value, Math.Max(0, Math.Min(28, DecimalPlaces)), MidpointRounding.AwayFromZero);
            if (v == 0 && !ShowZero) return "";
            int dp = Math.Max(0, DecimalPlaces);
            string digits = Math.Abs(v).ToString((ShowSeparator ? "#,0." : "0.") + new string(FixedPoint ? '0' : '#', dp), CultureInfo.InvariantCulture);
            if (digits.EndsWith(".")) digits = digits.Substring(0, digits.Length - 1);
            if (ShowSeparator && Separator != ",") digits = digits.Replace(",", Separator ?? "");
            if (DecimalSeparator != "." && DecimalSeparator != null) digits = digits.Replace(".", DecimalSeparator);
            if (LeadingZero == LeadingZero.No && digits.StartsWith("0" + (DecimalSeparator ?? "."))) digits = digits.Substring(1);
            return (v < 0 ? "-" : "") + Symbol + digits;
        }

        internal override bool TryParse(string text, out object value)
        {
            value = null;
            var t = (text ?? "").Trim();
            if (Symbol.Length > 0) t = t.Replace(Symbol, "");
            if (!string.IsNullOrEmpty(Separator)) t = t.Replace(Separator, "");
            if (DecimalSeparator != "." && !string.IsNullOrEmpty(DecimalSeparator)) t = t.Replace(DecimalSeparator, ".");
            if (t.Length == 0) return true;
            if (!decimal.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, out var d)) return false;
            d = Math.Round(d, Math.Max(0, Math.Min(28, DecimalPlaces)), MidpointRounding.AwayFromZero);
            if (d > MaxValue || d < MinValue) return false;
            value = Box(d);
            return true;
        }

        internal override CellHorizontalAlignment DefaultAlignment => CellHorizontalAlignment.Right;
        internal override Color ForeColorFor(object value, Color normal) =>
            NegativeRed && (ToNumber(value) ?? 0) < 0 ? Color.Red : normal;
    }

    /// <summary>Amounts: like numbers, held as Decimal, with an optional currency symbol.</summary>
    [Serializable]
    public class CurrencyCellType : NumberCellType
    {
        public CurrencyCellType() { DecimalPlaces = 0; ShowSeparator = true; }
        public bool ShowCurrencySymbol { get; set; } = true;
        public string CurrencySymbol { get; set; } = "¥";
        public new decimal MaximumValue { get; set; } = 99999999999999m;
        public new decimal MinimumValue { get; set; } = -99999999999999m;
        internal override decimal MaxValue => MaximumValue;
        internal override decimal MinValue => MinimumValue;
        internal override string Symbol => ShowCurrencySymbol ? (CurrencySymbol ?? "") : "";
        internal override object Box(decimal d) => d;
    }

    /// <summary>Dates (and times) shown in a chosen format.</summary>
    [Serializable]
    public class DateTimeCellType : BaseCellType
    {
        public DateTimeFormat DateTimeFormat { get; set; } = DateTimeFormat.ShortDate;
        public string UserDefinedFormat { get; set; } = "";
        [NonSerialized] private Calendar calendar;
        public Calendar Calendar { get { return calendar; } set { calendar = value; } }
        public Color CalendarSurroundingDaysColor { get; set; }
        public DateTime DateDefault { get; set; } = DateTime.Today;
        public DateTime TimeDefault { get; set; }
        public TimeSpan MaximumTime { get; set; } = new TimeSpan(23, 59, 59);
        public DateTime MaximumDate { get; set; } = new DateTime(9999, 12, 31);
        public DateTime MinimumDate { get; set; } = new DateTime(1, 1, 1);

        internal string Pattern
        {
            get
            {
                switch (DateTimeFormat)
                {
                    case DateTimeFormat.LongDate: return "yyyy年M月d日";
                    case DateTimeFormat.ShortDateWithTime: return "yyyy/MM/dd H:mm:ss";
                    case DateTimeFormat.TimeOnly: return "H:mm:ss";
                    case DateTimeFormat.UserDefined: return string.IsNullOrEmpty(UserDefinedFormat) ? "yyyy/MM/dd" : UserDefinedFormat;
                    case DateTimeFormat.YearMonthDay: return "yyyyMMdd";
                    default: return "yyyy/MM/dd";
                }
            }
        }

        internal static DateTime? ToDate(object value)
        {
            if (value == null || value is DBNull) return null;
            if (value is DateTime d) return d;
            var s = value.ToString().Trim();
            if (s.Length == 0) return null;
            string[] pats = { "yyyy/MM/dd", "yyyy/M/d", "yyyy/MM/dd H:mm:ss", "yyyy/M/d H:mm:ss", "yyyy/MM/dd HH:mm:ss", "yyyyMMdd", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy年M月d日", "yyyy/MM" };
            if (DateTime.TryParseExact(s, pats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out var r)) return r;
            if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out r)) return r;
            return null;
        }

        internal override string Format(object value)
        {
            var d = ToDate(value);
            if (d == null) return value is string s ? s : "";
            return d.Value.ToString(Pattern, CultureInfo.InvariantCulture);
        }

        internal override bool TryParse(string text, out object value)
        {
            value = null;
            if (string.IsNullOrWhiteSpace(text)) return true;
            DateTime r;
            if (DateTime.TryParseExact(text.Trim(), Pattern, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out r)) { value = r; return true; }
            var d = ToDate(text);
            if (d == null || d.Value > MaximumDate || d.Value < MinimumDate) return false;
            value = d.Value;
            return true;
        }
    }

    /// <summary>A check box; a click toggles the Boolean value.</summary>
    [Serializable]
    public class CheckBoxCellType : BaseCellType
    {
        public string Caption { get; set; } = "";
        /// <summary>
        /// ThreeState is stored but ignored here: IsChecked maps every value to checked or
        /// unchecked, while a three-state check box in Spread also keeps an indeterminate state.
        /// </summary>
        public bool ThreeState { get; set; }
        internal override bool IsTextEditable => false;
        internal override CellHorizontalAlignment DefaultAlignment => CellHorizontalAlignment.Center;

        internal static bool IsChecked(object value)
        {
            if (value == null || value is DBNull) return false;
            if (value is bool b) return b;
            var s = value.ToString().Trim();
            if (bool.TryParse(s, out var r)) return r;
            if (decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out var n)) return n != 0;
            return false;
        }
        internal override string Format(object value) => value == null || value is DBNull ? "" : (IsChecked(value) ? "True" : "False");
        internal override bool TryParse(string text, out object value)
        {
            value = string.IsNullOrEmpty(text) ? (object)null : IsChecked(text);
            return true;
        }
    }

    /// <summary>A push button; a click raises the spread's ButtonClicked event.</summary>
    [Serializable]
    public class ButtonCellType : BaseCellType
    {
        public string Text { get; set; } = "";
        internal override bool IsTextEditable => false;
        internal override CellHorizontalAlignment DefaultAlignment => CellHorizontalAlignment.Center;
        internal override string Format(object value) => value == null || value is DBNull ? (Text ?? "") : value.ToString();
    }

    /// <summary>Column header look with optional word wrap (headers are drawn plainly here).</summary>
    [Serializable]
    public class EnhancedColumnHeaderRenderer
    {
        public bool WordWrap { get; set; } = true;
    }
}
