// Stand-in for VB-Report's preview control (AdvanceSoftware.VBReport.ViewerControl): a plain WinForms
// control that shows the pages of a Document (one worksheet per page, scaled to the paper width when it
// is wider), with page, zoom, print and save buttons. PrintOut prints on the printer given to SetPrinter;
// with no such printer installed the pages go to a PDF file in the report's temporary folder.
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace AdvanceSoftware.VBReport
{
    public class ViewerControl : Control
    {
        private readonly ToolStrip _bar = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
        private readonly ToolStripButton _first = new ToolStripButton("|<");
        private readonly ToolStripButton _prev = new ToolStripButton("<");
        private readonly ToolStripLabel _pageLabel = new ToolStripLabel("0 / 0");
        private readonly ToolStripButton _next = new ToolStripButton(">");
        private readonly ToolStripButton _last = new ToolStripButton(">|");
        private readonly ToolStripButton _zoomIn = new ToolStripButton("拡大");
        private readonly ToolStripButton _zoomOut = new ToolStripButton("縮小");
        private readonly ToolStripButton _all = new ToolStripButton("全体");
        private readonly ToolStripButton _aside = new ToolStripButton("横幅");
        private readonly ToolStripButton _lengthwise = new ToolStripButton("縦幅");
        private readonly ToolStripButton _print = new ToolStripButton("印刷");
        private readonly ToolStripButton _save = new ToolStripButton("保存");
        private readonly Panel _scroll = new Panel { Dock = DockStyle.Fill, AutoScroll = true, BackColor = SystemColors.AppWorkspace };
        private readonly PageBox _pageBox = new PageBox();

        private Document _document;
        private System.Collections.Generic.List<PageSlice> _slices = new System.Collections.Generic.List<PageSlice>();
        private int _index;
        private int _zoom = 100;
        private string _printerName = "";
        private ReportFrame _frame = ReportFrame.Low;

        private enum FitMode { Zoom, Width, Height, Whole }
        private FitMode _fit = FitMode.Zoom;

        public ViewerControl()
        {
            _bar.Items.AddRange(new ToolStripItem[] { _first, _prev, _pageLabel, _next, _last, new ToolStripSeparator(),
                _zoomOut, _zoomIn, _all, _aside, _lengthwise, new ToolStripSeparator(), _print, _save });
            _first.Click += (s, e) => ShowPage(0);
            _prev.Click += (s, e) => ShowPage(_index - 1);
            _next.Click += (s, e) => ShowPage(_index + 1);
            _last.Click += (s, e) => ShowPage(_slices.Count - 1);
            _zoomIn.Click += (s, e) => { _fit = FitMode.Zoom; ViewZoom = Math.Min(400, _zoom + 25); };
            _zoomOut.Click += (s, e) => { _fit = FitMode.Zoom; ViewZoom = Math.Max(25, _zoom - 25); };
            _all.Click += (s, e) => { _fit = FitMode.Whole; Relayout(); };
            _aside.Click += (s, e) => { _fit = FitMode.Width; Relayout(); };
            _lengthwise.Click += (s, e) => { _fit = FitMode.Height; Relayout(); };
            _print.Click += (s, e) => RunAndReport(PrintOut);
            _save.Click += (s, e) => RunAndReport(SaveByDialog);
            _pageBox.Viewer = this;
            _scroll.Controls.Add(_pageBox);
            Controls.Add(_scroll);
            Controls.Add(_bar);
            _scroll.Resize += (s, e) => Relayout();
            UpdateButtons();
        }

        /// <summary>The document shown; Nothing empties the viewer.</summary>
        public Document Document
        {
            get { return _document; }
            set
            {
                _document = value;
                // the designers create the viewer disabled; it takes input once it shows a document
                Enabled = value != null;
                const float paperWidth = 595f - 56f, paperHeight = 842f - 56f;
                _slices = value == null ? new System.Collections.Generic.List<PageSlice>() : PageSlice.Split(value.Pages, paperWidth, paperHeight);
                _index = 0;
                Relayout();
            }
        }

        /// <summary>Fit the page to the window width (otherwise ViewZoom applies).</summary>
        public bool OverFit
        {
            get { return _fit == FitMode.Width; }
            set { _fit = value ? FitMode.Width : FitMode.Zoom; Relayout(); }
        }

        /// <summary>Zoom in percent.</summary>
        public int ViewZoom
        {
            get { return _zoom; }
            set { _zoom = Math.Max(10, Math.Min(400, value)); Relayout(); }
        }

        /// <summary>File name SaveAs and the save button use (".xlsx" is added when it has no extension).</summary>
        public string SaveFileName { get; set; } = "";

        /// <summary>Message shown after the save button saved the file (empty = none).</summary>
        public string SaveMessage { get; set; } = "";

        /// <summary>The stand-in has no Excel printing; kept for the forms that switch it off.</summary>
        public bool ShowUseExcelPrint { get; set; }

        public ReportFrame ShowReportFrame
        {
            get { return _frame; }
            set
            {
                _frame = value;
                _scroll.BorderStyle = value == ReportFrame.Low ? System.Windows.Forms.BorderStyle.Fixed3D : System.Windows.Forms.BorderStyle.None;
            }
        }

        public bool ShowNextButton { get { return _next.Visible; } set { _next.Visible = value; } }
        public bool ShowPrevButton { get { return _prev.Visible; } set { _prev.Visible = value; } }
        public bool ShowLastButton { get { return _last.Visible; } set { _last.Visible = value; } }
        public bool ShowPrintButton { get { return _print.Visible; } set { _print.Visible = value; } }
        public bool ShowZoomButton { get { return _zoomIn.Visible; } set { _zoomIn.Visible = value; _zoomOut.Visible = value; } }
        public bool ShowAllButton { get { return _all.Visible; } set { _all.Visible = value; } }
        public bool ShowAsideButton { get { return _aside.Visible; } set { _aside.Visible = value; } }
        public bool ShowLengthwiseButton { get { return _lengthwise.Visible; } set { _lengthwise.Visible = value; } }

        /// <summary>Printer for PrintOut; showDialog asks the user to choose one.</summary>
        public void SetPrinter(bool showDialog, string printerName)
        {
            _printerName = printerName ?? "";
            if (!showDialog) return;
            using (var dialog = new PrintDialog())
            {
                dialog.PrinterSettings.PrinterName = _printerName;
                if (dialog.ShowDialog(this) == DialogResult.OK) _printerName = dialog.PrinterSettings.PrinterName;
            }
        }

        /// <summary>Prints the document (see Document.Print for the no-printer case).</summary>
        public void PrintOut()
        {
            if (_document == null) throw new InvalidOperationException("ドキュメントが設定されていません");
            _document.Print(_printerName);
        }

        /// <summary>Writes the document as an Excel workbook.</summary>
        public void SaveAs(string fileName, ExcelVersion version)
        {
            if (_document == null) throw new InvalidOperationException("ドキュメントが設定されていません");
            string path = CellReport.LocalPath(fileName ?? "");
            if (path == "") throw new ArgumentException("保存ファイル名がありません");
            if (Path.GetExtension(path) == "") path += ".xlsx";
            _document.SaveAs(path);
        }

        public void Clear()
        {
            Document = null;
        }

        private void SaveByDialog()
        {
            if (_document == null) return;
            using (var dialog = new SaveFileDialog { Filter = "Excel (*.xlsx)|*.xlsx", FileName = Path.GetFileName(CellReport.LocalPath(SaveFileName ?? "")) })
            {
                if (dialog.ShowDialog(this) != DialogResult.OK) return;
                SaveAs(dialog.FileName, ExcelVersion.Excel2007);
            }
            if (!string.IsNullOrEmpty(SaveMessage)) MessageBox.Show(this, SaveMessage);
        }

        private void RunAndReport(Action action)
        {
            try { action(); }
            catch (Exception ex) { MessageBox.Show(this, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning); }
        }

        private void ShowPage(int index)
        {
            if (_slices.Count == 0) return;
            _index = Math.Max(0, Math.Min(_slices.Count - 1, index));
            Relayout();
        }

        internal PageSlice CurrentSlice => _index < _slices.Count ? _slices[_index] : null;

        /// <summary>Screen pixels per point at the current zoom or fit.</summary>
        internal float PixelsPerPoint { get; private set; } = 96f / 72f;

        private void Relayout()
        {
            PageSlice slice = CurrentSlice;
            float paperW = 595f, paperH = 842f;
            float ppp = _zoom / 100f * 96f / 72f;
            int availW = Math.Max(50, _scroll.ClientSize.Width - 20), availH = Math.Max(50, _scroll.ClientSize.Height - 20);
            if (_fit == FitMode.Width || _fit == FitMode.Whole) ppp = availW / paperW;
            if (_fit == FitMode.Height || (_fit == FitMode.Whole && paperH * ppp > availH)) ppp = availH / paperH;
            PixelsPerPoint = ppp;
            _pageBox.Visible = slice != null;
            _pageBox.Size = new Size((int)(paperW * ppp), (int)(paperH * ppp));
            _pageBox.Location = new Point(10 + _scroll.AutoScrollPosition.X, 10 + _scroll.AutoScrollPosition.Y);
            _pageBox.Invalidate();
            UpdateButtons();
        }

        private void UpdateButtons()
        {
            _pageLabel.Text = _slices.Count == 0 ? "0 / 0" : (_index + 1) + " / " + _slices.Count;
            _first.Enabled = _prev.Enabled = _index > 0;
            _next.Enabled = _last.Enabled = _index < _slices.Count - 1;
            _print.Enabled = _save.Enabled = _document != null;
        }

        /// <summary>The white sheet of paper the current page is drawn on.</summary>
        private sealed class PageBox : Control
        {
            public ViewerControl Viewer;

            public PageBox()
            {
                BackColor = Color.White;
                DoubleBuffered = true;
                ResizeRedraw = true;
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                base.OnPaint(e);
                PageSlice slice = Viewer?.CurrentSlice;
                if (slice == null) return;
                // Points to pixels (96/72 at 100%, times the zoom) by the world transform; the page unit stays Pixel:
                // under PageUnit Point, Mono's libgdiplus puts DrawString's text outside its cell on a 96 dpi screen.
                e.Graphics.ScaleTransform(Viewer.PixelsPerPoint, Viewer.PixelsPerPoint);
                PageRenderer.Draw(e.Graphics, slice, 28f, 28f, Viewer._document?.OverFit ?? false);
            }
        }
    }
}
