// Stand-in for the VB-Report report engine component (AdvanceSoftware.VBReport.CellReport) that MiteRio's
// report forms drop on a form as XlsxReport1. It is a plain renderer: Report.File opens the Excel template
// named by FileName (an .xlsx; a missing or .xls template gives a blank workbook), every Page.Start/Next
// copies the template sheet into a new worksheet, Cell/Pos write the values and attributes the code sets
// (EPPlus 4.5.3.3 does the file work), Report.End keeps the finished workbook as a Document under the
// report's name (GetDocument) and writes it as <TemporaryPath>\<name>.xlsx. Template cells that hold
// "**name" are the named cells Cell("**name", x, y) addresses; markers left unfilled are cleared.
// Errors raise the Error event (ErrorNo/ErrorMessage); with no handler attached they are thrown.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Text.RegularExpressions;
using OfficeOpenXml;

namespace AdvanceSoftware.VBReport
{
    public delegate void ReportErrorEventHandler(object sender, ReportErrorEventArgs e);

    /// <summary>Error event data: the error number and message (also kept on CellReport.ErrorNo/ErrorMessage).</summary>
    public class ReportErrorEventArgs : EventArgs
    {
        public ReportErrorEventArgs(int errorNo, string errorMessage)
        {
            ErrorNo = errorNo;
            ErrorMessage = errorMessage;
        }

        public int ErrorNo { get; }
        public string ErrorMessage { get; }
    }

    /// <summary>The exception a report error becomes when no Error handler is attached.</summary>
    public class ReportException : Exception
    {
        public ReportException(int errorNo, string message) : base(message) { ErrorNo = errorNo; }
        public int ErrorNo { get; }
    }

    /// <summary>CellReport.Pdf: PDF output settings.</summary>
    public class PdfOption
    {
        /// <summary>Fonts asked to be embedded. The stand-in's PDF names a standard Japanese font and embeds none.</summary>
        public string[] EmbedFonts { get; set; } = new string[0];
    }

    public class CellReport : Component
    {
        // Error numbers the stand-in raises.
        internal const int ErrTemplate = 1, ErrSheet = 2, ErrMarker = 3, ErrAddress = 4, ErrState = 5, ErrSave = 6;

        private readonly Dictionary<string, Document> _documents = new Dictionary<string, Document>(StringComparer.Ordinal);
        private Document _lastDocument;

        // The report being built (between Report.Start and Report.End).
        private bool _reportOpen;
        private string _reportName = "";
        private ExcelPackage _package;
        private bool _fromTemplate;
        private readonly Dictionary<string, TemplateSheet> _templates = new Dictionary<string, TemplateSheet>(StringComparer.OrdinalIgnoreCase);
        private readonly List<PageState> _pages = new List<PageState>();
        private PageState _page;

        public CellReport()
        {
            Report = new ReportControl(this);
            Page = new PageControl(this);
        }

        public CellReport(IContainer container) : this()
        {
            container?.Add(this);
        }

        /// <summary>Template workbook (RepDesign/Xls folder), read by Report.File.</summary>
        public string FileName { get; set; } = "";

        /// <summary>Folder for the work files (Report.End writes &lt;name&gt;.xlsx there); empty = the system temp folder\VBReport.</summary>
        public string TemporaryPath { get; set; }

        /// <summary>Shrink text that does not fit its cell (applied to PDF and printed output).</summary>
        public bool OverFit { get; set; }

        public PdfOption Pdf { get; } = new PdfOption();

        public ReportControl Report { get; }

        public PageControl Page { get; }

        public int ErrorNo { get; private set; }

        public string ErrorMessage { get; private set; } = "";

        public event ReportErrorEventHandler Error;

        /// <summary>Cell by A1 address ("B10", "B10:D10") or by the name a template cell holds ("**会社").</summary>
        public Cell Cell(string address)
        {
            return Cell(address, 0, 0);
        }

        /// <summary>Like Cell(address), moved x columns right and y rows down.</summary>
        public Cell Cell(string address, int x, int y)
        {
            PageState page = CurrentPage("Cell");
            if (page == null) return new Cell(this, null, 0, 0, 0, 0);
            int r1, c1, r2, c2;
            if (!ParseAddress(address, out r1, out c1, out r2, out c2))
            {
                int[] at = page.Template.Find(address ?? "", page.Sheet);
                if (at == null)
                {
                    RaiseError(ErrMarker, "セル名が見つかりません: " + address + " (シート " + page.Template.Sheet.Name + ")");
                    return new Cell(this, null, 0, 0, 0, 0);
                }
                r1 = r2 = at[0];
                c1 = c2 = at[1];
            }
            return MakeCell(page, r1 + y, c1 + x, r2 + y, c2 + x);
        }

        /// <summary>Cell by 0-based column and row.</summary>
        public Cell Pos(int col, int row)
        {
            return Pos(col, row, col, row);
        }

        /// <summary>Range by 0-based columns and rows (left, top, right, bottom).</summary>
        public Cell Pos(int col1, int row1, int col2, int row2)
        {
            PageState page = CurrentPage("Pos");
            if (page == null) return new Cell(this, null, 0, 0, 0, 0);
            return MakeCell(page, Math.Min(row1, row2) + 1, Math.Min(col1, col2) + 1, Math.Max(row1, row2) + 1, Math.Max(col1, col2) + 1);
        }

        /// <summary>Copies template row src (0-based) with its values, formats and height onto row dest of the page.</summary>
        public void RowCopy(int src, int dest)
        {
            PageState page = CurrentPage("RowCopy");
            if (page == null) return;
            if (src < 0 || dest < 0)
            {
                RaiseError(ErrAddress, "行番号が正しくありません: " + src + " → " + dest);
                return;
            }
            ExcelWorksheet from = page.Template.Blank ? page.Sheet : page.Template.Sheet;
            int lastCol = Math.Max(from.Dimension?.End.Column ?? 1, page.Sheet.Dimension?.End.Column ?? 1);
            from.Cells[src + 1, 1, src + 1, lastCol].Copy(page.Sheet.Cells[dest + 1, 1]);
            if (from.Row(src + 1).CustomHeight) page.Sheet.Row(dest + 1).Height = from.Row(src + 1).Height;
            page.Written(dest + 1);
        }

        /// <summary>Deletes row (0-based) of the page; the rows below move up.</summary>
        public void RowDelete(int row)
        {
            RowDelete(row, 1);
        }

        public void RowDelete(int row, int count)
        {
            PageState page = CurrentPage("RowDelete");
            if (page == null || count <= 0) return;
            if (row < 0)
            {
                RaiseError(ErrAddress, "行番号が正しくありません: " + row);
                return;
            }
            page.Sheet.DeleteRow(row + 1, count);
        }

        /// <summary>The finished document of the report started under this name, or Nothing.</summary>
        public Document GetDocument(string name)
        {
            Document doc;
            return _documents.TryGetValue(name ?? "", out doc) ? doc : null;
        }

        internal string TemporaryFolder
        {
            get
            {
                string dir = string.IsNullOrEmpty(TemporaryPath) ? Path.Combine(Path.GetTempPath(), "VBReport") : LocalPath(TemporaryPath);
                Directory.CreateDirectory(dir);
                return dir;
            }
        }

        // ---- Report ----

        internal void StartReport(ReportMode mode, string name)
        {
            if (_reportOpen) EndReport();
            ErrorNo = 0;
            ErrorMessage = "";
            _reportName = name ?? "";
            _reportOpen = true;
        }

        internal void OpenFile()
        {
            if (!_reportOpen)
            {
                RaiseError(ErrState, "Report.Start が呼ばれていません");
                return;
            }
            CloseWork();
            string path = LocalPath(FileName ?? "");
            _fromTemplate = path.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) && File.Exists(path);
            if (!_fromTemplate)
            {
                _package = new ExcelPackage();
                return;
            }
            try
            {
                _package = new ExcelPackage(new MemoryStream(File.ReadAllBytes(path)));
            }
            catch (Exception ex)
            {
                _package = new ExcelPackage();
                _fromTemplate = false;
                RaiseError(ErrTemplate, "テンプレートを開けません: " + path + " (" + ex.Message + ")");
            }
        }

        internal void EndReport()
        {
            if (!_reportOpen) return;
            _reportOpen = false;
            if (_package == null)
            {
                CloseWork();
                return;
            }
            FinishPage();
            try
            {
                Document doc = BuildDocument();
                _documents[_reportName] = doc;
                _lastDocument = doc;
                doc.SaveAs(Path.Combine(TemporaryFolder, Document.SafeFileName(_reportName) + ".xlsx"));
            }
            catch (Exception ex)
            {
                CloseWork();
                RaiseError(ErrSave, "帳票を保存できません: " + ex.Message);
                return;
            }
            CloseWork();
        }

        internal void SavePdf(string path)
        {
            if (_reportOpen) EndReport();
            if (_lastDocument == null)
            {
                RaiseError(ErrState, "保存する帳票がありません");
                return;
            }
            try
            {
                _lastDocument.SavePdf(path);
            }
            catch (Exception ex)
            {
                RaiseError(ErrSave, "PDFを保存できません: " + path + " (" + ex.Message + ")");
            }
        }

        private Document BuildDocument()
        {
            ExcelWorksheets sheets = _package.Workbook.Worksheets;
            // The template's own sheets only served as sources; the output holds the pages.
            var pageSheets = new HashSet<ExcelWorksheet>();
            foreach (PageState p in _pages) pageSheets.Add(p.Sheet);
            foreach (ExcelWorksheet ws in new List<ExcelWorksheet>(sheets))
                if (!pageSheets.Contains(ws)) sheets.Delete(ws);
            if (_pages.Count == 0) sheets.Add(Document.SafeSheetName(_reportName == "" ? "Sheet1" : _reportName));
            var used = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (PageState p in _pages)
            {
                string baseName = Document.SafeSheetName(p.Name);
                string name = baseName;
                for (int n = 2; used.Contains(name); n++)
                {
                    string suffix = " (" + n + ")";
                    name = (baseName.Length + suffix.Length > 31 ? baseName.Substring(0, 31 - suffix.Length) : baseName) + suffix;
                }
                used.Add(name);
                p.Sheet.Name = name;
            }
            var doc = new Document(_reportName, _package.GetAsByteArray(), TemporaryFolder)
            {
                OverFit = OverFit,
                EmbedFonts = Pdf.EmbedFonts,
            };
            return doc;
        }

        private void CloseWork()
        {
            _page = null;
            _pages.Clear();
            _templates.Clear();
            _package?.Dispose();
            _package = null;
        }

        // ---- Page ----

        internal void StartPage(string sheetName, string pageName)
        {
            if (!_reportOpen)
            {
                RaiseError(ErrState, "Report.Start が呼ばれていません");
                return;
            }
            if (_package == null) OpenFile();
            FinishPage();
            TemplateSheet template = GetTemplate(sheetName ?? "");
            if (template == null) return;
            NewPage(template);
        }

        internal void NextPage(bool force)
        {
            PageState page = CurrentPage("Page.Next");
            if (page == null) return;
            FinishPage();
            NewPage(page.Template).SetRepeat(page.RepeatTop, page.RepeatBottom);
        }

        internal void EndPage()
        {
            FinishPage();
        }

        internal void Repeat(int top, int bottom)
        {
            PageState page = CurrentPage("Page.Repeat");
            page?.SetRepeat(top, bottom);
        }

        internal string PageName
        {
            get { return _page?.Name ?? ""; }
            set
            {
                PageState page = CurrentPage("Page.Name");
                if (page != null) page.Name = value ?? "";
            }
        }

        private TemplateSheet GetTemplate(string sheetName)
        {
            TemplateSheet t;
            if (_templates.TryGetValue(sheetName, out t)) return t;
            ExcelWorksheet ws = _package.Workbook.Worksheets[sheetName];
            if (ws == null && _fromTemplate)
            {
                RaiseError(ErrSheet, "テンプレートにシートがありません: " + sheetName + " (" + FileName + ")");
                return null;
            }
            bool blank = ws == null;
            if (blank) ws = _package.Workbook.Worksheets.Add(Document.SafeSheetName(sheetName == "" ? "Sheet1" : sheetName));
            t = new TemplateSheet(ws, blank);
            _templates[sheetName] = t;
            return t;
        }

        private PageState NewPage(TemplateSheet template)
        {
            // Pages get a working name; Report.End gives them their final names once the templates are gone.
            ExcelWorksheet ws = _package.Workbook.Worksheets.Add("~page" + (_pages.Count + 1), template.Sheet);
            var page = new PageState(ws, template, template.Sheet.Name);
            _pages.Add(page);
            _page = page;
            return page;
        }

        private void FinishPage()
        {
            PageState page = _page;
            _page = null;
            page?.Finish();
        }

        private PageState CurrentPage(string member)
        {
            if (_page == null) RaiseError(ErrState, member + ": ページが開始されていません (Page.Start)");
            return _page;
        }

        private Cell MakeCell(PageState page, int r1, int c1, int r2, int c2)
        {
            if (r1 < 1 || c1 < 1 || r2 > ExcelPackage.MaxRows || c2 > ExcelPackage.MaxColumns)
            {
                RaiseError(ErrAddress, "セル位置が範囲外です: 行 " + r1 + ", 列 " + c1);
                return new Cell(this, null, 0, 0, 0, 0);
            }
            return new Cell(this, page, r1, c1, r2, c2);
        }

        // ---- errors ----

        /// <summary>Keeps the error, raises Error, and throws when nobody handles it.</summary>
        internal void RaiseError(int errorNo, string message)
        {
            ErrorNo = errorNo;
            ErrorMessage = message;
            if (!OnError(errorNo, message)) throw new ReportException(errorNo, message);
        }

        /// <summary>Raises the Error event; returns False when no handler is attached.</summary>
        protected virtual bool OnError(int errorNo, string message)
        {
            ReportErrorEventHandler handler = Error;
            if (handler == null) return false;
            handler(this, new ReportErrorEventArgs(errorNo, message));
            return true;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) CloseWork();
            base.Dispose(disposing);
        }

        // ---- helpers ----

        private static readonly Regex A1 = new Regex(@"^\$?([A-Za-z]{1,3})\$?([0-9]{1,7})(?::\$?([A-Za-z]{1,3})\$?([0-9]{1,7}))?$");

        /// <summary>"B10" or "B10:D12" to 1-based rows and columns.</summary>
        internal static bool ParseAddress(string address, out int r1, out int c1, out int r2, out int c2)
        {
            r1 = c1 = r2 = c2 = 0;
            Match m = A1.Match((address ?? "").Trim());
            if (!m.Success) return false;
            c1 = ColumnNumber(m.Groups[1].Value);
            r1 = int.Parse(m.Groups[2].Value);
            c2 = m.Groups[3].Success ? ColumnNumber(m.Groups[3].Value) : c1;
            r2 = m.Groups[4].Success ? int.Parse(m.Groups[4].Value) : r1;
            if (c1 > ExcelPackage.MaxColumns || c2 > ExcelPackage.MaxColumns) return false;
            if (r2 < r1) { int t = r1; r1 = r2; r2 = t; }
            if (c2 < c1) { int t = c1; c1 = c2; c2 = t; }
            return true;
        }

        private static int ColumnNumber(string letters)
        {
            int n = 0;
            foreach (char ch in letters.ToUpperInvariant()) n = n * 26 + (ch - 'A' + 1);
            return n;
        }

        /// <summary>The code builds Windows paths ("dir\file"); on Unix the backslashes become slashes.</summary>
        internal static string LocalPath(string path)
        {
            return Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;
        }
    }

    /// <summary>A template sheet and the named cells ("**name") it holds.</summary>
    internal sealed class TemplateSheet
    {
        private readonly Dictionary<string, int[]> _markers = new Dictionary<string, int[]>(StringComparer.Ordinal);

        public TemplateSheet(ExcelWorksheet sheet, bool blank)
        {
            Sheet = sheet;
            Blank = blank;
            if (blank || sheet.Dimension == null) return;
            // The range enumerator visits only the cells that exist, row by row.
            foreach (ExcelRangeBase cell in sheet.Cells[sheet.Dimension.Address])
            {
                string s = cell.Value as string;
                if (s != null && s.StartsWith("**", StringComparison.Ordinal) && !_markers.ContainsKey(s.Trim()))
                    _markers[s.Trim()] = new[] { cell.Start.Row, cell.Start.Column };
            }
        }

        public ExcelWorksheet Sheet { get; }

        /// <summary>The sheet was not in the template (or there is no template): names get their own columns.</summary>
        public bool Blank { get; }

        /// <summary>Row and column (1-based) of a named cell as the template placed it, or null.</summary>
        public int[] Find(string name, ExcelWorksheet page)
        {
            int[] at;
            string key = name.Trim();
            if (_markers.TryGetValue(key, out at)) return at;
            if (!Blank) return null;
            // Blank sheet: each new name gets the next column, titled in row 1, values from row 2 on.
            at = new[] { 2, _markers.Count + 1 };
            _markers[key] = at;
            string title = key.TrimStart('*');
            Sheet.Cells[1, at[1]].Value = title;
            page.Cells[1, at[1]].Value = title;
            return at;
        }
    }

    /// <summary>One output page: a worksheet copied from its template sheet.</summary>
    internal sealed class PageState
    {
        public PageState(ExcelWorksheet sheet, TemplateSheet template, string name)
        {
            Sheet = sheet;
            Template = template;
            Name = name;
        }

        public ExcelWorksheet Sheet { get; }
        public TemplateSheet Template { get; }
        public string Name { get; set; }
        public int RepeatTop { get; private set; }
        public int RepeatBottom { get; private set; }
        private int _lastWritten;

        public void SetRepeat(int top, int bottom)
        {
            RepeatTop = top;
            RepeatBottom = Math.Max(top, bottom);
        }

        public void Written(int row)
        {
            if (row > _lastWritten) _lastWritten = row;
        }

        /// <summary>Clears unfilled "**" names; with Page.Repeat, drops template rows below the page block that the report did not fill.</summary>
        public void Finish()
        {
            if (Sheet.Dimension == null) return;
            int lastRow = Sheet.Dimension.End.Row;
            // The enumerator hands out one range object moved from cell to cell, so keep positions.
            var unfilled = new List<int[]>();
            foreach (ExcelRangeBase cell in Sheet.Cells[Sheet.Dimension.Address])
            {
                string s = cell.Value as string;
                if (s != null && s.StartsWith("**", StringComparison.Ordinal)) unfilled.Add(new[] { cell.Start.Row, cell.Start.Column });
            }
            foreach (int[] at in unfilled) Sheet.Cells[at[0], at[1]].Value = null;
            int keep = Math.Max(RepeatBottom, _lastWritten);
            if (RepeatBottom > 0 && !Template.Blank && lastRow > keep) Sheet.DeleteRow(keep + 1, lastRow - keep);
        }
    }

    /// <summary>CellReport.Report: start, open the template, end, save as PDF.</summary>
    public class ReportControl
    {
        private readonly CellReport _owner;

        internal ReportControl(CellReport owner) { _owner = owner; }

        /// <summary>Starts a report; name is the key for GetDocument and the work file name.</summary>
        public void Start(ReportMode mode, string name) { _owner.StartReport(mode, name); }

        public void Start(string name) { _owner.StartReport(ReportMode.Normal, name); }

        /// <summary>Opens the template named by CellReport.FileName as the work file.</summary>
        public void File() { _owner.OpenFile(); }

        /// <summary>Finishes the report (ends an open page); calling it again does nothing.</summary>
        public void End() { _owner.EndReport(); }

        /// <summary>Writes the last finished report as a PDF file.</summary>
        public void SavePdf(string fileName) { _owner.SavePdf(CellReport.LocalPath(fileName ?? "")); }
    }

    /// <summary>CellReport.Page: pages copied from a template sheet.</summary>
    public class PageControl
    {
        private readonly CellReport _owner;

        internal PageControl(CellReport owner) { _owner = owner; }

        /// <summary>Starts a page from template sheet sheetName (pageRange, e.g. "1", is not needed by the stand-in).</summary>
        public void Start(string sheetName, string pageRange) { _owner.StartPage(sheetName, pageRange); }

        /// <summary>Rows top..bottom (1-based) of the template form the page block.</summary>
        public void Repeat(int top) { _owner.Repeat(top, top); }

        public void Repeat(int top, int bottom) { _owner.Repeat(top, bottom); }

        /// <summary>Page break: ends this page and starts a fresh copy of the same template sheet.</summary>
        public void Next(bool force) { _owner.NextPage(force); }

        /// <summary>Ends the page; calling it with no page open does nothing.</summary>
        public void End() { _owner.EndPage(); }

        /// <summary>Sheet name of the current page in the output workbook.</summary>
        public string Name
        {
            get { return _owner.PageName; }
            set { _owner.PageName = value; }
        }
    }
}
