// Stand-in for VB-Report's finished document (AdvanceSoftware.VBReport.Document, from CellReport.GetDocument):
// the xlsx the report produced, with its pages laid out for the viewer, the printer and PDF output.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using OfficeOpenXml;
using OfficeOpenXml.Style;

namespace AdvanceSoftware.VBReport
{
    public class Document
    {
        private readonly byte[] _xlsx;
        private readonly string _tempFolder;
        private List<PageImage> _pages;

        internal Document(string name, byte[] xlsx, string tempFolder)
        {
            Name = name;
            _xlsx = xlsx;
            _tempFolder = tempFolder;
        }

        /// <summary>The report name given to Report.Start.</summary>
        public string Name { get; }

        /// <summary>Title written into PDF output (empty = the report name).</summary>
        public string PdfTitle { get; set; } = "";

        internal bool OverFit { get; set; }
        internal string[] EmbedFonts { get; set; }

        /// <summary>The pages (one per output worksheet), read from the workbook on first use.</summary>
        internal List<PageImage> Pages
        {
            get
            {
                if (_pages == null)
                {
                    using (var package = new ExcelPackage(new MemoryStream(_xlsx)))
                        _pages = package.Workbook.Worksheets.Select(PageImage.FromSheet).ToList();
                }
                return _pages;
            }
        }

        /// <summary>Writes the workbook (.xlsx).</summary>
        internal void SaveAs(string path)
        {
            string dir = Path.GetDirectoryName(Path.GetFullPath(path));
            if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
            File.WriteAllBytes(path, _xlsx);
        }

        internal void SavePdf(string path)
        {
            string dir = Path.GetDirectoryName(Path.GetFullPath(path));
            if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
            PdfWriter.Write(path, Pages, PdfTitle == "" ? Name : PdfTitle, OverFit);
        }

        /// <summary>
        /// Prints every page on printerName (empty = the default printer). Without such a printer (none is
        /// installed here) the pages go to a PDF in the temporary folder instead; its path is returned.
        /// </summary>
        internal string Print(string printerName)
        {
            bool usable = false;
            var settings = new PrinterSettings();
            try
            {
                if (!string.IsNullOrEmpty(printerName)) settings.PrinterName = printerName;
                usable = PrinterSettings.InstalledPrinters.Count > 0 && settings.IsValid;
            }
            catch (Exception)
            {
                usable = false;
            }
            if (!usable)
            {
                string path = Path.Combine(_tempFolder, SafeFileName(Name) + "_print.pdf");
                SavePdf(path);
                return path;
            }
            using (var doc = new PrintDocument())
            {
                doc.PrinterSettings = settings;
                doc.DocumentName = Name;
                doc.DefaultPageSettings.Landscape = Pages.Count > 0 && Pages[0].Landscape;
                List<PageSlice> slices = null;
                int next = 0;
                doc.PrintPage += (s, e) =>
                {
                    RectangleF area = e.MarginBounds;
                    // MarginBounds is in 1/100 inch; the layout works in points.
                    var box = new RectangleF(area.X * 0.72f, area.Y * 0.72f, area.Width * 0.72f, area.Height * 0.72f);
                    if (slices == null) slices = PageSlice.Split(Pages, box.Width, box.Height);
                    e.Graphics.PageUnit = GraphicsUnit.Point;
                    if (slices.Count > 0)
                    {
                        PageSlice slice = slices[next++];
                        PageRenderer.Draw(e.Graphics, slice, box.X, box.Y, OverFit);
                    }
                    e.HasMorePages = next < slices.Count;
                };
                doc.Print();
            }
            return null;
        }

        internal static string SafeFileName(string name)
        {
            foreach (char c in Path.GetInvalidFileNameChars().Concat(new[] { '\\', '/', ':', '*', '?', '"', '<', '>', '|' }))
                name = name.Replace(c, '_');
            return name == "" ? "report" : name;
        }

        internal static string SafeSheetName(string name)
        {
            foreach (char c in new[] { '[', ']', ':', '*', '?', '/', '\\' }) name = name.Replace(c, '_');
            name = name.Trim('\'');
            if (name == "") name = "Sheet1";
            return name.Length > 31 ? name.Substring(0, 31) : name;
        }
    }

    /// <summary>One cell as drawn: text, alignment, font, fill and borders.</summary>
    internal sealed class CellImage
    {
        public int Row, Col, RowSpan = 1, ColSpan = 1;
        public string Text = "";
        public StringAlignment Align = StringAlignment.Near;
        public bool Bold;
        public float Size = 11;
        public Color Fore = Color.Black, Back = Color.Empty;
        public bool Top, Bottom, Left, Right;
    }

    /// <summary>A worksheet as a grid of cells with column widths and row heights in points.</summary>
    internal sealed class PageImage
    {
        public string Name = "";
        public float[] ColWidths = new float[0];
        public float[] RowHeights = new float[0];
        public List<CellImage> Cells = new List<CellImage>();
        public bool Landscape;

        public float Width => ColWidths.Sum();

        public static PageImage FromSheet(ExcelWorksheet ws)
        {
            var page = new PageImage { Name = ws.Name };
            try { page.Landscape = ws.PrinterSettings.Orientation == eOrientation.Landscape; }
            catch (ArgumentException) { } // no orientation written: portrait
            if (ws.Dimension == null) return page;
            int rows = ws.Dimension.End.Row, cols = ws.Dimension.End.Column;
            page.ColWidths = new float[cols];
            for (int c = 1; c <= cols; c++)
            {
                double w = ws.Column(c).Width;
                if (w <= 0) w = ws.DefaultColWidth;
                page.ColWidths[c - 1] = ws.Column(c).Hidden ? 0 : (float)(w * 5.25 + 3.75);
            }
            page.RowHeights = new float[rows];
            for (int r = 1; r <= rows; r++)
            {
                double h = ws.Row(r).Height;
                if (h <= 0) h = ws.DefaultRowHeight > 0 ? ws.DefaultRowHeight : 15;
                page.RowHeights[r - 1] = ws.Row(r).Hidden ? 0 : (float)h;
            }
            var covered = new HashSet<long>();
            var spans = new Dictionary<long, int[]>();
            foreach (string address in ws.MergedCells)
            {
                if (address == null) continue;
                var a = new ExcelAddress(address);
                spans[Key(a.Start.Row, a.Start.Column)] = new[] { a.End.Row - a.Start.Row + 1, a.End.Column - a.Start.Column + 1 };
                for (int r = a.Start.Row; r <= a.End.Row; r++)
                    for (int c = a.Start.Column; c <= a.End.Column; c++)
                        if (r != a.Start.Row || c != a.Start.Column) covered.Add(Key(r, c));
            }
            var cells = new List<int[]>();
            foreach (ExcelRangeBase cell in ws.Cells[1, 1, rows, cols]) cells.Add(new[] { cell.Start.Row, cell.Start.Column });
            foreach (int[] at in cells)
            {
                if (covered.Contains(Key(at[0], at[1]))) continue;
                if (page.ColWidths[at[1] - 1] == 0 || page.RowHeights[at[0] - 1] == 0) continue; // hidden: not printed
                ExcelRange cell = ws.Cells[at[0], at[1]];
                ExcelStyle st = cell.Style;
                var img = new CellImage { Row = at[0], Col = at[1] };
                int[] span;
                if (spans.TryGetValue(Key(at[0], at[1]), out span)) { img.RowSpan = span[0]; img.ColSpan = span[1]; }
                object v = cell.Value;
                string nf = st.Numberformat.Format;   // EPPlus passes Excel's \\ (a literal \) to .NET as \, an escape of the next character; .NET reads \\ as Excel does
                try { img.Text = v == null ? "" : nf.Contains("\\\\") && v is IFormattable && !(v is DateTime) ? ((IFormattable)v).ToString(nf, null) : cell.Text; }
                catch (Exception) { img.Text = Convert.ToString(v); }
                switch (st.HorizontalAlignment)
                {
                    case ExcelHorizontalAlignment.Center:
                    case ExcelHorizontalAlignment.CenterContinuous:
                    case ExcelHorizontalAlignment.Distributed: img.Align = StringAlignment.Center; break;
                    case ExcelHorizontalAlignment.Right: img.Align = StringAlignment.Far; break;
                    case ExcelHorizontalAlignment.General: img.Align = v != null && !(v is string) && !(v is bool) ? StringAlignment.Far : StringAlignment.Near; break;
                    default: img.Align = StringAlignment.Near; break;
                }
                img.Bold = st.Font.Bold;
                if (st.Font.Size > 0) img.Size = st.Font.Size;
                Color fore = CellAttr.ReadColor(st.Font.Color.Rgb);
                if (!fore.IsEmpty) img.Fore = fore;
                if (st.Fill.PatternType == ExcelFillStyle.Solid) img.Back = CellAttr.ReadColor(st.Fill.BackgroundColor.Rgb);
                img.Top = st.Border.Top.Style != ExcelBorderStyle.None;
                img.Bottom = st.Border.Bottom.Style != ExcelBorderStyle.None;
                img.Left = st.Border.Left.Style != ExcelBorderStyle.None;
                img.Right = st.Border.Right.Style != ExcelBorderStyle.None;
                if (img.Text == "" && img.Back.IsEmpty && !img.Top && !img.Bottom && !img.Left && !img.Right) continue;
                page.Cells.Add(img);
            }
            return page;
        }

        private static long Key(int row, int col) { return ((long)row << 16) | (uint)col; }
    }

    /// <summary>The rows of one page that fit on one sheet of paper, and the scale they are drawn at.</summary>
    internal sealed class PageSlice
    {
        public PageImage Page;
        public int FirstRow, LastRow; // 1-based, inclusive
        public float Scale;

        /// <summary>Cuts every page into paper-sized slices: scaled to the paper width, split by rows.</summary>
        public static List<PageSlice> Split(IEnumerable<PageImage> pages, float width, float height)
        {
            var slices = new List<PageSlice>();
            foreach (PageImage page in pages)
            {
                float scale = page.Width > width && page.Width > 0 ? width / page.Width : 1f;
                int first = 1;
                float used = 0;
                for (int r = 1; r <= page.RowHeights.Length; r++)
                {
                    float h = page.RowHeights[r - 1] * scale;
                    if (used + h > height && r > first)
                    {
                        slices.Add(new PageSlice { Page = page, FirstRow = first, LastRow = r - 1, Scale = scale });
                        first = r;
                        used = 0;
                    }
                    used += h;
                }
                slices.Add(new PageSlice { Page = page, FirstRow = first, LastRow = Math.Max(first, page.RowHeights.Length), Scale = scale });
            }
            return slices;
        }
    }

    /// <summary>Draws a page slice with GDI+ (viewer and printer); coordinates in points.</summary>
    internal static class PageRenderer
    {
        public static void Draw(Graphics g, PageSlice slice, float x0, float y0, bool overFit)
        {
            PageImage page = slice.Page;
            float scale = slice.Scale;
            float[] left = Offsets(page.ColWidths, 1, scale);
            float[] top = Offsets(page.RowHeights, slice.FirstRow, scale);
            using (var pen = new Pen(Color.Black, 0.5f))
            using (var format = new StringFormat { LineAlignment = StringAlignment.Center, Trimming = StringTrimming.None })
            {
                format.FormatFlags |= StringFormatFlags.NoWrap;
                foreach (CellImage cell in page.Cells)
                {
                    if (cell.Row < slice.FirstRow || cell.Row > slice.LastRow) continue;
                    int lastRow = Math.Min(cell.Row + cell.RowSpan - 1, slice.LastRow);
                    int lastCol = Math.Min(cell.Col + cell.ColSpan - 1, page.ColWidths.Length);
                    var rect = new RectangleF(x0 + left[cell.Col - 1], y0 + top[cell.Row - slice.FirstRow],
                        left[lastCol] - left[cell.Col - 1], top[lastRow - slice.FirstRow + 1] - top[cell.Row - slice.FirstRow]);
                    if (!cell.Back.IsEmpty)
                        using (var fill = new SolidBrush(cell.Back)) g.FillRectangle(fill, rect);
                    if (cell.Top) g.DrawLine(pen, rect.Left, rect.Top, rect.Right, rect.Top);
                    if (cell.Bottom) g.DrawLine(pen, rect.Left, rect.Bottom, rect.Right, rect.Bottom);
                    if (cell.Left) g.DrawLine(pen, rect.Left, rect.Top, rect.Left, rect.Bottom);
                    if (cell.Right) g.DrawLine(pen, rect.Right, rect.Top, rect.Right, rect.Bottom);
                    if (cell.Text == "") continue;
                    float size = Math.Max(1f, cell.Size * scale);
                    if (overFit) size = Math.Min(size, Math.Max(1f, PdfWriter.FitSize(cell.Text, size, rect.Width - 2)));
                    format.Alignment = cell.Align;
                    // World unit: the size is in the page's points, under the printer's PageUnit Point and the viewer's transform
                    using (var font = new Font(FontFamily.GenericSansSerif, size, cell.Bold ? System.Drawing.FontStyle.Bold : System.Drawing.FontStyle.Regular, GraphicsUnit.World))
                    using (var brush = new SolidBrush(cell.Fore))
                        g.DrawString(cell.Text, font, brush, rect, format);
                }
            }
        }

        /// <summary>Running sums: result[i] = start of item first+i, result[n] = end.</summary>
        public static float[] Offsets(float[] sizes, int first, float scale)
        {
            var result = new float[Math.Max(0, sizes.Length - first + 1) + 1];
            for (int i = first; i <= sizes.Length; i++) result[i - first + 1] = result[i - first] + sizes[i - 1] * scale;
            return result;
        }
    }
}
