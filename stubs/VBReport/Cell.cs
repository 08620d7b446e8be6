// Stand-in for VB-Report's cell objects (AdvanceSoftware.VBReport.Cell and the object Cell.Attr returns):
// a cell or range of the current output page. Value and the Attr settings go straight into the page
// worksheet through EPPlus.
using System;
using System.Drawing;
using OfficeOpenXml;
using OfficeOpenXml.Style;

namespace AdvanceSoftware.VBReport
{
    public class Cell
    {
        private readonly CellReport _owner;
        private readonly PageState _page;

        internal Cell(CellReport owner, PageState page, int row1, int col1, int row2, int col2)
        {
            _owner = owner;
            _page = page;
            Row1 = row1; Col1 = col1; Row2 = row2; Col2 = col2;
        }

        internal int Row1 { get; }
        internal int Col1 { get; }
        internal int Row2 { get; }
        internal int Col2 { get; }

        /// <summary>The whole range, or null when the cell could not be resolved (the error was handled).</summary>
        internal ExcelRange Range => _page == null ? null : _page.Sheet.Cells[Row1, Col1, Row2, Col2];

        internal void Written()
        {
            _page?.Written(Row2);
        }

        /// <summary>Value of the (top-left) cell. Numbers and dates stay numbers and dates; DBNull clears it.</summary>
        public object Value
        {
            get { return _page?.Sheet.Cells[Row1, Col1].Value; }
            set
            {
                if (_page == null) return;
                object v = value is DBNull ? null : value;
                if (v != null && !(v is string) && !(v is DateTime) && !(v is bool) && !IsNumber(v)) v = v.ToString();
                _page.Sheet.Cells[Row1, Col1].Value = v;
                Written();
            }
        }

        public CellAttr Attr => new CellAttr(this);

        private static bool IsNumber(object v)
        {
            return v is int || v is long || v is short || v is byte || v is decimal || v is double || v is float
                || v is uint || v is ulong || v is ushort || v is sbyte;
        }
    }

    /// <summary>Cell.Attr: format, alignment, font, colours, borders and merging of the cell or range.</summary>
    public class CellAttr
    {
        private readonly Cell _cell;

        internal CellAttr(Cell cell) { _cell = cell; }

        private ExcelStyle Style => _cell.Range?.Style;

        private void Set(Action<ExcelStyle> change)
        {
            ExcelStyle style = Style;
            if (style == null) return;
            change(style);
            _cell.Written();
        }

        /// <summary>Excel number format, e.g. "#,##0".</summary>
        public string Format
        {
            get { return Style?.Numberformat.Format ?? ""; }
            set { Set(s => s.Numberformat.Format = value ?? "General"); }
        }

        public HorizontalAlignment HorizontalAlignment
        {
            get
            {
                switch (Style?.HorizontalAlignment ?? ExcelHorizontalAlignment.General)
                {
                    case ExcelHorizontalAlignment.Left: return HorizontalAlignment.Left;
                    case ExcelHorizontalAlignment.Center: return HorizontalAlignment.Center;
                    case ExcelHorizontalAlignment.Right: return HorizontalAlignment.Right;
                    case ExcelHorizontalAlignment.Distributed: return HorizontalAlignment.DistributedJustify;
                    default: return HorizontalAlignment.General;
                }
            }
            set
            {
                ExcelHorizontalAlignment a;
                switch (value)
                {
                    case HorizontalAlignment.Left: a = ExcelHorizontalAlignment.Left; break;
                    case HorizontalAlignment.Center: a = ExcelHorizontalAlignment.Center; break;
                    case HorizontalAlignment.Right: a = ExcelHorizontalAlignment.Right; break;
                    case HorizontalAlignment.DistributedJustify: a = ExcelHorizontalAlignment.Distributed; break;
                    default: a = ExcelHorizontalAlignment.General; break;
                }
                Set(s => s.HorizontalAlignment = a);
            }
        }

        public FontStyle FontStyle
        {
            get
            {
                ExcelStyle s = Style;
                if (s == null) return FontStyle.Regular;
                return (s.Font.Bold ? FontStyle.Bold : 0) | (s.Font.Italic ? FontStyle.Italic : 0) | (s.Font.UnderLine ? FontStyle.Underline : 0);
            }
            set
            {
                Set(s =>
                {
                    s.Font.Bold = (value & FontStyle.Bold) != 0;
                    s.Font.Italic = (value & FontStyle.Italic) != 0;
                    s.Font.UnderLine = (value & FontStyle.Underline) != 0;
                });
            }
        }

        public string FontName
        {
            get { return Style?.Font.Name ?? ""; }
            set { Set(s => s.Font.Name = value); }
        }

        public float FontPoint
        {
            get { return Style?.Font.Size ?? 0; }
            set { Set(s => s.Font.Size = value); }
        }

        public Color FontColor
        {
            get { return ReadColor(Style?.Font.Color.Rgb); }
            set { Set(s => s.Font.Color.SetColor(value)); }
        }

        /// <summary>Solid fill colour; Color.Empty or Transparent removes the fill.</summary>
        public Color BackColor
        {
            get { return Style != null && Style.Fill.PatternType == ExcelFillStyle.Solid ? ReadColor(Style.Fill.BackgroundColor.Rgb) : Color.Empty; }
            set
            {
                Set(s =>
                {
                    if (value.IsEmpty || value.A == 0)
                    {
                        s.Fill.PatternType = ExcelFillStyle.None;
                        return;
                    }
                    s.Fill.PatternType = ExcelFillStyle.Solid;
                    s.Fill.BackgroundColor.SetColor(value);
                });
            }
        }

        public bool WrapText
        {
            get { return Style?.WrapText ?? false; }
            set { Set(s => s.WrapText = value); }
        }

        /// <summary>Merges (True) or unmerges (False) the range.</summary>
        public bool MergeCells
        {
            get { return _cell.Range?.Merge ?? false; }
            set
            {
                ExcelRange range = _cell.Range;
                if (range == null) return;
                range.Merge = value;
                _cell.Written();
            }
        }

        // Borders: applied to every cell of the range (LineRight over a block draws the lines between its columns).
        // color is an xlColor, a System.Drawing.Color or an OLE colour number (0xBBGGRR; other numbers or none = automatic).

        public void LineTop(BorderStyle style, object color = null) { Line(style, color, b => b.Top); }

        public void LineBottom(BorderStyle style, object color = null) { Line(style, color, b => b.Bottom); }

        public void LineLeft(BorderStyle style, object color = null) { Line(style, color, b => b.Left); }

        public void LineRight(BorderStyle style, object color = null) { Line(style, color, b => b.Right); }

        private void Line(BorderStyle style, object color, Func<Border, ExcelBorderItem> side)
        {
            Set(s =>
            {
                ExcelBorderItem item = side(s.Border);
                switch (style)
                {
                    case BorderStyle.Thin: item.Style = ExcelBorderStyle.Thin; break;
                    case BorderStyle.Hair: item.Style = ExcelBorderStyle.Hair; break;
                    case BorderStyle.Thick: item.Style = ExcelBorderStyle.Thick; break;
                    case BorderStyle.None: item.Style = ExcelBorderStyle.None; return;
                    // Styles the code passes as plain numbers (CType(16777216, BorderStyle) ...) still draw a line.
                    default: item.Style = ExcelBorderStyle.Thin; break;
                }
                Color? c = ToColor(color);
                if (c.HasValue) item.Color.SetColor(c.Value);
            });
        }

        internal static Color? ToColor(object color)
        {
            if (color == null) return null;
            if (color is Color) return (Color)color;
            long v;
            try { v = Convert.ToInt64(color); }
            catch (Exception) { return null; }
            if (v < 0 || v > 0xFFFFFF) return null;
            return Color.FromArgb((int)(v & 0xFF), (int)((v >> 8) & 0xFF), (int)((v >> 16) & 0xFF));
        }

        internal static Color ReadColor(string argb)
        {
            int v;
            if (string.IsNullOrEmpty(argb) || !int.TryParse(argb, System.Globalization.NumberStyles.HexNumber, null, out v)) return Color.Empty;
            if (argb.Length <= 6) v |= unchecked((int)0xFF000000);
            return Color.FromArgb(v);
        }
    }
}
