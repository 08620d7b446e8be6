// Part of the VB-Report stand-in: writes a document's pages as a plain PDF (Report.SavePdf, and printing
// when no printer is installed). Cells are drawn as text, fills and border lines on A4 paper; the text uses
// the standard Japanese CID font KozMinPr6N-Regular (not embedded; PDF readers substitute it).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Text;

namespace AdvanceSoftware.VBReport
{
    internal static class PdfWriter
    {
        private const float Margin = 28f;

        public static void Write(string path, IList<PageImage> pages, string title, bool overFit)
        {
            var contents = new List<string>();
            var sizes = new List<SizeF>();
            foreach (PageImage page in pages)
            {
                var paper = page.Landscape ? new SizeF(842f, 595f) : new SizeF(595f, 842f);
                foreach (PageSlice slice in PageSlice.Split(new[] { page }, paper.Width - 2 * Margin, paper.Height - 2 * Margin))
                {
                    contents.Add(Content(slice, paper, overFit));
                    sizes.Add(paper);
                }
            }
            if (contents.Count == 0)
            {
                contents.Add("");
                sizes.Add(new SizeF(595f, 842f));
            }

            // Objects: 1 catalog, 2 pages, 3 font, 4 CID font, 5 descriptor, 6 info, then page + content pairs.
            var objects = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                null,
                "<< /Type /Font /Subtype /Type0 /BaseFont /KozMinPr6N-Regular /Encoding /UniJIS-UCS2-H /DescendantFonts [4 0 R] >>",
                "<< /Type /Font /Subtype /CIDFontType0 /BaseFont /KozMinPr6N-Regular /CIDSystemInfo << /Registry (Adobe) /Ordering (Japan1) /Supplement 6 >> /FontDescriptor 5 0 R /DW 1000 /W [1 95 500 327 389 500] >>",
                "<< /Type /FontDescriptor /FontName /KozMinPr6N-Regular /Flags 6 /FontBBox [-437 -340 1147 1317] /ItalicAngle 0 /Ascent 1317 /Descent -349 /CapHeight 742 /StemV 80 >>",
                "<< /Title <FEFF" + HexText(title ?? "").Trim('<') + " /Producer (VBReport stand-in) >>",
            };
            var kids = new StringBuilder();
            for (int i = 0; i < contents.Count; i++)
            {
                int pageObj = objects.Count + 1;
                kids.Append(pageObj).Append(" 0 R ");
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + Num(sizes[i].Width) + " " + Num(sizes[i].Height) + "] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (pageObj + 1) + " 0 R >>");
                byte[] data = Encoding.ASCII.GetBytes(contents[i]);
                objects.Add("<< /Length " + data.Length + " >>\nstream\n" + contents[i] + "\nendstream");
            }
            objects[1] = "<< /Type /Pages /Kids [" + kids.ToString().Trim() + "] /Count " + contents.Count + " >>";

            using (var stream = new MemoryStream())
            {
                var offsets = new List<long>();
                WriteAscii(stream, "%PDF-1.4\n");
                for (int i = 0; i < objects.Count; i++)
                {
                    offsets.Add(stream.Position);
                    WriteAscii(stream, (i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n");
                }
                long xref = stream.Position;
                var sb = new StringBuilder();
                sb.Append("xref\n0 ").Append(objects.Count + 1).Append("\n0000000000 65535 f \n");
                foreach (long o in offsets) sb.Append(o.ToString("D10")).Append(" 00000 n \n");
                sb.Append("trailer\n<< /Size ").Append(objects.Count + 1).Append(" /Root 1 0 R /Info 6 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF\n");
                WriteAscii(stream, sb.ToString());
                File.WriteAllBytes(path, stream.ToArray());
            }
        }

        private static string Content(PageSlice slice, SizeF paper, bool overFit)
        {
            PageImage page = slice.Page;
            float scale = slice.Scale;
            float[] left = PageRenderer.Offsets(page.ColWidths, 1, scale);
            float[] top = PageRenderer.Offsets(page.RowHeights, slice.FirstRow, scale);
            var sb = new StringBuilder();
            sb.Append("0.5 w 0 0 0 RG\n");
            foreach (CellImage cell in page.Cells)
            {
                if (cell.Row < slice.FirstRow || cell.Row > slice.LastRow) continue;
                int lastRow = Math.Min(cell.Row + cell.RowSpan - 1, slice.LastRow);
                int lastCol = Math.Min(cell.Col + cell.ColSpan - 1, page.ColWidths.Length);
                float x = Margin + left[cell.Col - 1], w = left[lastCol] - left[cell.Col - 1];
                float yTop = paper.Height - Margin - top[cell.Row - slice.FirstRow];
                float h = top[lastRow - slice.FirstRow + 1] - top[cell.Row - slice.FirstRow];
                float yBottom = yTop - h;
                if (!cell.Back.IsEmpty)
                    sb.Append(Rgb(cell.Back)).Append(" rg ").Append(Num(x)).Append(' ').Append(Num(yBottom)).Append(' ').Append(Num(w)).Append(' ').Append(Num(h)).Append(" re f\n");
                if (cell.Top) Line(sb, x, yTop, x + w, yTop);
                if (cell.Bottom) Line(sb, x, yBottom, x + w, yBottom);
                if (cell.Left) Line(sb, x, yTop, x, yBottom);
                if (cell.Right) Line(sb, x + w, yTop, x + w, yBottom);
                if (cell.Text == "") continue;
                string text = cell.Text.Replace("\r", "").Replace("\n", " ");
                float size = Math.Max(1f, cell.Size * scale);
                if (overFit) size = Math.Min(size, Math.Max(1f, FitSize(text, size, w - 2)));
                float tw = TextWidth(text, size);
                float tx = cell.Align == StringAlignment.Far ? x + w - 1 - tw : cell.Align == StringAlignment.Center ? x + (w - tw) / 2 : x + 1;
                float ty = yBottom + (h - size) / 2 + size * 0.12f;
                sb.Append(Rgb(cell.Fore)).Append(" rg BT /F1 ").Append(Num(size)).Append(" Tf ")
                  .Append(Num(tx)).Append(' ').Append(Num(ty)).Append(" Td ").Append(HexText(text)).Append(" Tj ET\n");
            }
            return sb.ToString();
        }

        /// <summary>Font size at which text fits width (half-width characters count half an em).</summary>
        public static float FitSize(string text, float size, float width)
        {
            float tw = TextWidth(text, size);
            return tw <= width || tw <= 0 ? size : size * width / tw;
        }

        private static float TextWidth(string text, float size)
        {
            float em = 0;
            foreach (char c in text) em += c < 0x80 || (c >= 0xFF61 && c <= 0xFF9F) ? 0.5f : 1f;
            return em * size;
        }

        private static void Line(StringBuilder sb, float x1, float y1, float x2, float y2)
        {
            sb.Append(Num(x1)).Append(' ').Append(Num(y1)).Append(" m ").Append(Num(x2)).Append(' ').Append(Num(y2)).Append(" l S\n");
        }

        private static string Rgb(Color c)
        {
            return Num(c.R / 255f) + " " + Num(c.G / 255f) + " " + Num(c.B / 255f);
        }

        /// <summary>Text as a UTF-16BE hex string (the UCS-2 encoding the font uses).</summary>
        private static string HexText(string text)
        {
            var sb = new StringBuilder("<");
            foreach (char c in text) sb.Append(((int)(char.IsSurrogate(c) ? '?' : c)).ToString("X4"));
            return sb.Append('>').ToString();
        }

        private static string Num(float v)
        {
            return Math.Round(v, 2).ToString("0.##", CultureInfo.InvariantCulture);
        }

        private static void WriteAscii(Stream s, string text)
        {
            byte[] b = Encoding.ASCII.GetBytes(text);
            s.Write(b, 0, b.Length);
        }
    }
}
