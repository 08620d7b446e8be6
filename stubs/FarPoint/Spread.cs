// Stand-in for FarPoint Spread for WinForms (MiteRio): the FpSpread control. A WinForms control that holds
// sheets, draws a plain grid with column/row headers, frozen rows and columns, spans and sheet tabs, lets the
// user select cells, type into them (a TextBox over the cell), tick check boxes, resize columns and rows,
// scroll and sort by header click, and raises the events the forms handle.
// Written from the callers in this tree.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    /// <summary>The sheets of a spread.</summary>
    public class SheetViewCollection : IEnumerable<SheetView>
    {
        private readonly FpSpread owner;
        private readonly List<SheetView> items = new List<SheetView>();
        internal SheetViewCollection(FpSpread owner) { this.owner = owner; }

        public int Count => items.Count;
        public SheetView this[int index] => items[index];
        public SheetView this[string name] => items.FirstOrDefault(s => s.SheetName == name);
        public int IndexOf(SheetView sheet) => items.IndexOf(sheet);
        public bool Contains(SheetView sheet) => items.Contains(sheet);

        public int Add(SheetView sheet)
        {
            if (sheet == null) return -1;
            sheet.owner = owner;
            items.Add(sheet);
            owner.SheetsChanged();
            return items.Count - 1;
        }
        public void AddRange(SheetView[] sheets) { if (sheets != null) foreach (var s in sheets) Add(s); }
        public void Insert(int index, SheetView sheet)
        {
            if (sheet == null) return;
            sheet.owner = owner;
            items.Insert(Math.Max(0, Math.Min(index, items.Count)), sheet);
            owner.SheetsChanged();
        }
        public void RemoveAt(int index)
        {
            if (index < 0 || index >= items.Count) return;
            items[index].owner = null;
            items.RemoveAt(index);
            owner.SheetsChanged();
        }
        public void Remove(SheetView sheet) { int i = items.IndexOf(sheet); if (i >= 0) RemoveAt(i); }
        public void Clear() { foreach (var s in items) s.owner = null; items.Clear(); owner.SheetsChanged(); }
        public IEnumerator<SheetView> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    /// <summary>A key with its modifier keys, as used in the key maps.</summary>
    public sealed class Keystroke : IEquatable<Keystroke>
    {
        public Keystroke(Keys keyCode, Keys modifiers) { KeyCode = keyCode & Keys.KeyCode; Modifiers = modifiers & Keys.Modifiers; }
        public Keys KeyCode { get; }
        public Keys Modifiers { get; }
        public bool Equals(Keystroke other) => other != null && other.KeyCode == KeyCode && other.Modifiers == Modifiers;
        public override bool Equals(object obj) => Equals(obj as Keystroke);
        public override int GetHashCode() => (int)KeyCode ^ ((int)Modifiers >> 8);
    }

    /// <summary>What the spread does for a key (SpreadActions values).</summary>
    public sealed class InputMap
    {
        private readonly Dictionary<Keystroke, object> map = new Dictionary<Keystroke, object>();
        public void Put(Keystroke keystroke, object action) { if (keystroke != null) map[keystroke] = action ?? SpreadActions.None; }
        public object Get(Keystroke keystroke) => keystroke != null && map.TryGetValue(keystroke, out var a) ? a : null;
        public void Remove(Keystroke keystroke) { if (keystroke != null) map.Remove(keystroke); }
        public void Clear() => map.Clear();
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
        public static readonly object MoveToFirstCell = "MoveToFirstCell";
        public static readonly object MoveToLastCell = "MoveToLastCell";
        public static readonly object MoveToNextPageOfRows = "MoveToNextPageOfRows";
        public static readonly object MoveToPreviousPageOfRows = "MoveToPreviousPageOfRows";
        public static readonly object StartEditing = "StartEditing";
        public static readonly object StopEditing = "StopEditing";
        public static readonly object CancelEditing = "CancelEditing";
        public static readonly object ClearCell = "ClearCell";
        public static readonly object ToggleCheckBox = "ToggleCheckBox";
    }

    /// <summary>
    /// The spread control. Holds sheets (Sheets, ActiveSheet), draws the active one and handles mouse and keys.
    /// Events: CellClick, CellDoubleClick, EnterCell, LeaveCell, ButtonClicked, Change, EditModeOn, EditModeOff,
    /// EditChange, TopChange, LeftChange, ColumnWidthChanged, RowHeightChanged, AutoSortedColumn (plus Control's).
    /// </summary>
    [DefaultEvent("CellClick")]
    public class FpSpread : Control, ISupportInitialize
    {
        private readonly SheetViewCollection sheets;
        private int activeSheetIndex;
        private readonly NamedStyleCollection namedStyles = new NamedStyleCollection();
        private readonly InputMap focusedMap = new InputMap(), editingMap = new InputMap();
        private readonly VScrollBar vBar = new VScrollBar();
        private readonly HScrollBar hBar = new HScrollBar();
        private readonly CellEditor editor;
        private bool editing;
        private int editRow, editColumn;
        private bool updatingBars;
        private readonly SpreadView view;

        public FpSpread()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint |
                     ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            TabStop = true;
            BackColor = SystemColors.Control;
            sheets = new SheetViewCollection(this);
            view = new SpreadView(this);
            editor = new CellEditor(this) { Visible = false, BorderStyle = System.Windows.Forms.BorderStyle.None };
            vBar.Visible = false; hBar.Visible = false;
            vBar.Scroll += (s, e) => SetTopRow(e.NewValue);
            hBar.Scroll += (s, e) => SetLeftColumn(e.NewValue);
            Controls.Add(vBar); Controls.Add(hBar); Controls.Add(editor);
            DefaultMaps();
        }

        // ------------------------------------------------------------ events
        public event CellClickEventHandler CellClick;
        public event CellClickEventHandler CellDoubleClick;
        public event EnterCellEventHandler EnterCell;
        public event LeaveCellEventHandler LeaveCell;
        public event EditorNotifyEventHandler ButtonClicked;
        public event EditorNotifyEventHandler EditChange;
        public event ChangeEventHandler Change;
        public event EventHandler EditModeOn;
        public event EventHandler EditModeOff;
        public event TopChangeEventHandler TopChange;
        public event LeftChangeEventHandler LeftChange;
        public event ColumnWidthChangedEventHandler ColumnWidthChanged;
        public event RowHeightChangedEventHandler RowHeightChanged;
        public event AutoSortedColumnEventHandler AutoSortedColumn;

        // ------------------------------------------------------------ sheets
        public SheetViewCollection Sheets => sheets;
        public SheetView ActiveSheet
        {
            get { return activeSheetIndex >= 0 && activeSheetIndex < sheets.Count ? sheets[activeSheetIndex] : null; }
            set { int i = sheets.IndexOf(value); if (i >= 0) ActiveSheetIndex = i; }
        }
        public int ActiveSheetIndex
        {
            get { return sheets.Count == 0 ? -1 : activeSheetIndex; }
            set
            {
                if (value < 0 || value >= sheets.Count || value == activeSheetIndex) return;
                EndEdit(true);
                activeSheetIndex = value;
                LayoutChanged();
            }
        }
        public NamedStyleCollection NamedStyles => namedStyles;
        internal NamedStyleCollection NamedStylesInternal => namedStyles;

        internal void SheetsChanged()
        {
            if (activeSheetIndex >= sheets.Count) activeSheetIndex = Math.Max(0, sheets.Count - 1);
            LayoutChanged();
        }
        internal void SheetChanged(SheetView sheet, bool structure)
        {
            if (sheet != ActiveSheet) return;
            if (structure) LayoutChanged(); else Invalidate();
        }
        internal void ActiveCellMovedByCode(SheetView sheet)
        {
            if (sheet == ActiveSheet && editing) EndEdit(true);
        }

        // ------------------------------------------------------------ settings (kept; most only affect looks)
        public SelectionBlockOptions SelectionBlockOptions { get; set; } = SelectionBlockOptions.Cells | SelectionBlockOptions.Rows | SelectionBlockOptions.Columns | SelectionBlockOptions.Sheet;
        private TabStripPolicy tabStripPolicy = TabStripPolicy.AsNeeded;
        public TabStripPolicy TabStripPolicy { get { return tabStripPolicy; } set { tabStripPolicy = value; LayoutChanged(); } }
        private TabStripPlacement tabStripPlacement = TabStripPlacement.Bottom;
        public TabStripPlacement TabStripPlacement { get { return tabStripPlacement; } set { tabStripPlacement = value; LayoutChanged(); } }
        public double TabStripRatio { get; set; } = 0.5;
        public TabStrip TabStrip { get; } = new TabStrip();
        public TextTipPolicy TextTipPolicy { get; set; }
        public SpreadScrollBar HorizontalScrollBar { get; } = new SpreadScrollBar();
        public SpreadScrollBar VerticalScrollBar { get; } = new SpreadScrollBar();
        private ScrollBarPolicy hPolicy = ScrollBarPolicy.AsNeeded, vPolicy = ScrollBarPolicy.AsNeeded;
        public ScrollBarPolicy HorizontalScrollBarPolicy { get { return hPolicy; } set { hPolicy = value; LayoutChanged(); } }
        public ScrollBarPolicy VerticalScrollBarPolicy { get { return vPolicy; } set { vPolicy = value; LayoutChanged(); } }
        /// <summary>
        /// The split box policies are only stored. This stub draws no split boxes, while in
        /// FarPoint Spread the split boxes let the user divide the sheet into several viewports.
        /// </summary>
        public SplitBoxPolicy ColumnSplitBoxPolicy { get; set; }
        public SplitBoxPolicy RowSplitBoxPolicy { get; set; }
        private System.Windows.Forms.BorderStyle borderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        public System.Windows.Forms.BorderStyle BorderStyle { get { return borderStyle; } set { borderStyle = value; LayoutChanged(); } }
        /// <summary>
        /// AllowUserZoom is only stored. The mouse wheel here always scrolls three rows and never
        /// zooms, whereas FarPoint Spread lets the user zoom with Ctrl and the wheel when this is
        /// true.
        /// </summary>
        public bool AllowUserZoom { get; set; }
        /// <summary>
        /// AutoClipboard is only stored. DefaultMaps maps no copy, cut or paste keys, so this stub
        /// never touches the clipboard, while FarPoint Spread handles the clipboard shortcut keys
        /// itself when this is true.
        /// </summary>
        public bool AutoClipboard { get; set; } = true;
        public bool RetainSelectionBlock { get; set; } = true;
        public VisualStyles VisualStyles { get; set; }
        public DefaultFocusIndicatorRenderer FocusRenderer { get; set; }
        public bool EditMode { get { return editing; } set { if (value) StartEdit(null); else EndEdit(true); } }

        public void BeginInit() { SuspendLayout(); }
        public void EndInit() { ResumeLayout(); LayoutChanged(); }

        /// <summary>The key map used while the grid has focus, or (WhenAncestorOfFocused) while a cell is being edited.</summary>
        public InputMap GetInputMap(InputMapMode mode) => mode == InputMapMode.WhenFocused ? focusedMap : editingMap;

        private void DefaultMaps()
        {
            void both(Keys k, Keys m, object a) { focusedMap.Put(new Keystroke(k, m), a); editingMap.Put(new Keystroke(k, m), a); }
            both(Keys.Up, Keys.None, SpreadActions.MoveToPreviousRow);
            both(Keys.Down, Keys.None, SpreadActions.MoveToNextRow);
            both(Keys.Enter, Keys.None, SpreadActions.MoveToNextRow);
            both(Keys.Enter, Keys.Shift, SpreadActions.MoveToPreviousRow);
            both(Keys.Tab, Keys.None, SpreadActions.MoveToNextColumnWrap);
            both(Keys.Tab, Keys.Shift, SpreadActions.MoveToPreviousColumnWrap);
            both(Keys.PageDown, Keys.None, SpreadActions.MoveToNextPageOfRows);
            both(Keys.PageUp, Keys.None, SpreadActions.MoveToPreviousPageOfRows);
            focusedMap.Put(new Keystroke(Keys.Left, Keys.None), SpreadActions.MoveToPreviousColumn);
            focusedMap.Put(new Keystroke(Keys.Right, Keys.None), SpreadActions.MoveToNextColumn);
            focusedMap.Put(new Keystroke(Keys.Home, Keys.None), SpreadActions.MoveToFirstColumn);
            focusedMap.Put(new Keystroke(Keys.End, Keys.None), SpreadActions.MoveToLastColumn);
            focusedMap.Put(new Keystroke(Keys.Home, Keys.Control), SpreadActions.MoveToFirstCell);
            focusedMap.Put(new Keystroke(Keys.End, Keys.Control), SpreadActions.MoveToLastCell);
            focusedMap.Put(new Keystroke(Keys.F2, Keys.None), SpreadActions.StartEditing);
            focusedMap.Put(new Keystroke(Keys.Delete, Keys.None), SpreadActions.ClearCell);
            focusedMap.Put(new Keystroke(Keys.Space, Keys.None), SpreadActions.ToggleCheckBox);
            editingMap.Put(new Keystroke(Keys.Escape, Keys.None), SpreadActions.CancelEditing);
            editingMap.Put(new Keystroke(Keys.F2, Keys.None), SpreadActions.StopEditing);
        }

        // ------------------------------------------------------------ layout
        private const int TabHeight = 20;
        private int BorderWidth => borderStyle == System.Windows.Forms.BorderStyle.None ? 0 : borderStyle == System.Windows.Forms.BorderStyle.FixedSingle ? 1 : 2;

        private sealed class Geometry
        {
            public Rectangle Cells, Tabs;
            public int HeaderH, HeaderW, FrozenW, FrozenH, TrailH;
            public int X0, Y0;
            public List<int[]> Cols = new List<int[]>();      // {col, x, w}
            public List<int[]> Rows = new List<int[]>();      // {row, y, h}
            public List<int[]> HeaderRows = new List<int[]>();  // {headerRow, y, h}
            public List<int[]> HeaderCols = new List<int[]>();  // {headerCol, x, w}
            public Rectangle ScrollRect;                       // region of scrolling rows x scrolling columns
            public int FrozenCols, FrozenRows, TrailRows, TrailStart, TrailTop;
        }
        private Geometry geo;

        private bool ShowTabs =>
            tabStripPolicy == TabStripPolicy.Always || (tabStripPolicy == TabStripPolicy.AsNeeded && sheets.Count(s => s.Visible) > 1);

        private bool layoutDirty = true;

        /// <summary>Sizes or rows/columns changed: geometry and scroll bars are worked out again before the next use.</summary>
        internal void LayoutChanged()
        {
            geo = null;
            layoutDirty = true;
            Invalidate();
        }

        private void EnsureLayout()
        {
            if (!layoutDirty || updatingBars) return;
            layoutDirty = false;
            UpdateScrollBars();
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); LayoutChanged(); }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); LayoutChanged(); }

        private Geometry Geo
        {
            get
            {
                EnsureLayout();
                return geo ?? (geo = Compute());
            }
        }

        private Geometry Compute()
        {
            var g = new Geometry();
            int b = BorderWidth;
            var inner = new Rectangle(b, b, Math.Max(0, Width - 2 * b), Math.Max(0, Height - 2 * b));
            if (ShowTabs)
            {
                g.Tabs = tabStripPlacement == TabStripPlacement.Top
                    ? new Rectangle(inner.Left, inner.Top, inner.Width, TabHeight)
                    : new Rectangle(inner.Left, inner.Bottom - TabHeight, inner.Width, TabHeight);
                inner = tabStripPlacement == TabStripPlacement.Top
                    ? new Rectangle(inner.Left, inner.Top + TabHeight, inner.Width, Math.Max(0, inner.Height - TabHeight))
                    : new Rectangle(inner.Left, inner.Top, inner.Width, Math.Max(0, inner.Height - TabHeight));
            }
            if (vBar.Visible) inner.Width = Math.Max(0, inner.Width - vBar.Width);
            if (hBar.Visible) inner.Height = Math.Max(0, inner.Height - hBar.Height);
            g.Cells = inner;
            var s = ActiveSheet;
            if (s == null) { g.X0 = inner.Left; g.Y0 = inner.Top; return g; }

            var ch = s.ColumnHeaderArea; var rh = s.RowHeaderArea;
            int y = inner.Top;
            if (s.columnHeaderVisible)
                for (int r = 0; r < ch.RowCount; r++)
                    if (ch.RowVisible(r)) { int h = ch.RowHeight(r); g.HeaderRows.Add(new[] { r, y, h }); y += h; }
            g.HeaderH = y - inner.Top;
            int x = inner.Left;
            if (s.rowHeaderVisible)
                for (int c = 0; c < rh.ColumnCount; c++)
                    if (rh.ColumnVisible(c)) { int w = rh.ColumnWidth(c); g.HeaderCols.Add(new[] { c, x, w }); x += w; }
            g.HeaderW = x - inner.Left;
            g.X0 = inner.Left + g.HeaderW; g.Y0 = inner.Top + g.HeaderH;

            var d = s.DataArea;
            g.FrozenCols = Math.Min(s.FrozenColumnCount, s.ColumnCount);
            g.FrozenRows = Math.Min(s.FrozenRowCount, s.RowCount);
            g.TrailRows = Math.Min(s.FrozenTrailingRowCount, Math.Max(0, s.RowCount - g.FrozenRows));
            x = g.X0;
            for (int c = 0; c < g.FrozenCols; c++) if (d.ColumnVisible(c)) { int w = d.ColumnWidth(c); g.Cols.Add(new[] { c, x, w }); x += w; }
            g.FrozenW = x - g.X0;
            s.leftColumn = Math.Max(g.FrozenCols, Math.Min(s.leftColumn, Math.Max(g.FrozenCols, s.ColumnCount - 1)));
            for (int c = s.leftColumn; c < s.ColumnCount && x < inner.Right; c++) if (d.ColumnVisible(c)) { int w = d.ColumnWidth(c); g.Cols.Add(new[] { c, x, w }); x += w; }

            y = g.Y0;
            for (int r = 0; r < g.FrozenRows; r++) if (d.RowVisible(r)) { int h = d.RowHeight(r); g.Rows.Add(new[] { r, y, h }); y += h; }
            g.FrozenH = y - g.Y0;
            int trailStart = s.RowCount - g.TrailRows;
            g.TrailStart = trailStart;
            int trailH = 0;
            for (int r = trailStart; r < s.RowCount; r++) if (d.RowVisible(r)) trailH += d.RowHeight(r);
            g.TrailH = trailH;
            int scrollBottom = inner.Bottom - trailH;
            s.topRow = Math.Max(g.FrozenRows, Math.Min(s.topRow, Math.Max(g.FrozenRows, trailStart - 1)));
            for (int r = s.topRow; r < trailStart && y < scrollBottom; r++) if (d.RowVisible(r)) { int h = d.RowHeight(r); g.Rows.Add(new[] { r, y, h }); y += h; }
            int ty = Math.Min(y, scrollBottom);
            g.TrailTop = ty;   // right under the last data row when the data rows do not fill the grid
            for (int r = trailStart; r < s.RowCount; r++) if (d.RowVisible(r)) { int h = d.RowHeight(r); g.Rows.Add(new[] { r, ty, h }); ty += h; }
            g.ScrollRect = Rectangle.FromLTRB(g.X0 + g.FrozenW, g.Y0 + g.FrozenH, inner.Right, scrollBottom);
            return g;
        }

        private void UpdateScrollBars()
        {
            if (updatingBars) return;
            updatingBars = true;
            try
            {
                var s = ActiveSheet;
                bool needV = false, needH = false;
                if (s != null)
                {
                    for (int pass = 0; pass < 2; pass++)
                    {
                        vBar.Visible = needV; hBar.Visible = needH;
                        geo = null;
                        var g = Geo;
                        int rowsH = 0, colsW = 0;
                        var d = s.DataArea;
                        for (int r = 0; r < s.RowCount; r++) if (d.RowVisible(r)) { rowsH += d.RowHeight(r); if (rowsH > 100000) break; }
                        for (int c = 0; c < s.ColumnCount; c++) if (d.ColumnVisible(c)) { colsW += d.ColumnWidth(c); if (colsW > 100000) break; }
                        needV = vPolicy == ScrollBarPolicy.Always || (vPolicy == ScrollBarPolicy.AsNeeded && (rowsH > g.Cells.Bottom - g.Y0 || s.topRow > g.FrozenRows));
                        needH = hPolicy == ScrollBarPolicy.Always || (hPolicy == ScrollBarPolicy.AsNeeded && (colsW > g.Cells.Right - g.X0 || s.leftColumn > g.FrozenCols));
                    }
                }
                vBar.Visible = needV; hBar.Visible = needH;
                geo = null;
                var geom = Geo;
                int b = BorderWidth;
                int tabTop = ShowTabs && tabStripPlacement == TabStripPlacement.Top ? TabHeight : 0;
                int tabBottom = ShowTabs && tabStripPlacement == TabStripPlacement.Bottom ? TabHeight : 0;
                if (needV)
                {
                    vBar.SetBounds(Width - b - vBar.Width, b + tabTop, vBar.Width, Math.Max(0, Height - 2 * b - tabTop - tabBottom - (needH ? hBar.Height : 0)));
                    int visibleRows = Math.Max(1, geom.Rows.Count(r => r[0] >= geom.FrozenRows && r[0] < s.RowCount - geom.TrailRows && r[1] + r[2] <= geom.ScrollRect.Bottom));
                    vBar.Minimum = geom.FrozenRows;
                    vBar.Maximum = Math.Max(geom.FrozenRows, s.RowCount - geom.TrailRows - 1);
                    vBar.LargeChange = visibleRows;
                    vBar.SmallChange = 1;
                    vBar.Value = Math.Max(vBar.Minimum, Math.Min(s.topRow, vBar.Maximum));
                }
                if (needH)
                {
                    hBar.SetBounds(b, Height - b - tabBottom - hBar.Height, Math.Max(0, Width - 2 * b - (needV ? vBar.Width : 0)), hBar.Height);
                    int visibleCols = Math.Max(1, geom.Cols.Count(c => c[0] >= geom.FrozenCols && c[1] + c[2] <= geom.ScrollRect.Right));
                    hBar.Minimum = geom.FrozenCols;
                    hBar.Maximum = Math.Max(geom.FrozenCols, s.ColumnCount - 1);
                    hBar.LargeChange = visibleCols;
                    hBar.SmallChange = 1;
                    hBar.Value = Math.Max(hBar.Minimum, Math.Min(s.leftColumn, hBar.Maximum));
                }
            }
            finally { updatingBars = false; }
            PlaceEditor();
        }

        // ------------------------------------------------------------ scrolling
        private void SetTopRow(int row)
        {
            var s = ActiveSheet; if (s == null) return;
            int old = s.topRow;
            s.topRow = row;
            geo = null;
            var g = Geo;   // clamps
            if (s.topRow == old) return;
            if (vBar.Visible && s.topRow >= vBar.Minimum && s.topRow <= vBar.Maximum) vBar.Value = s.topRow;
            if (!vBar.Visible && vPolicy == ScrollBarPolicy.AsNeeded) LayoutChanged();
            PlaceEditor();
            Invalidate();
            TopChange?.Invoke(this, new TopChangeEventArgs(old, s.topRow));
        }
        private void SetLeftColumn(int col)
        {
            var s = ActiveSheet; if (s == null) return;
            int old = s.leftColumn;
            s.leftColumn = col;
            geo = null;
            var g = Geo;
            if (s.leftColumn == old) return;
            if (hBar.Visible && s.leftColumn >= hBar.Minimum && s.leftColumn <= hBar.Maximum) hBar.Value = s.leftColumn;
            if (!hBar.Visible && hPolicy == ScrollBarPolicy.AsNeeded) LayoutChanged();
            PlaceEditor();
            Invalidate();
            LeftChange?.Invoke(this, new LeftChangeEventArgs(old, s.leftColumn));
        }

        /// <summary>
        /// The viewport indices are ignored: this stub keeps one top row and one left column per
        /// sheet, so each overload moves the whole sheet, while FarPoint Spread scrolls only the
        /// named viewport of a split sheet.
        /// </summary>
        public void SetViewportTopRow(int rowViewportIndex, int columnViewportIndex, int row) => SetTopRow(row);
        public void SetViewportTopRow(int rowViewportIndex, int row) => SetTopRow(row);
        public void SetViewportLeftColumn(int rowViewportIndex, int columnViewportIndex, int column) => SetLeftColumn(column);
        public void SetViewportLeftColumn(int columnViewportIndex, int column) => SetLeftColumn(column);
        public int GetViewportTopRow(int rowViewportIndex) => ActiveSheet?.topRow ?? 0;
        public int GetViewportLeftColumn(int columnViewportIndex) => ActiveSheet?.leftColumn ?? 0;
        /// <summary>The stand-in has one viewport; nothing to switch.</summary>
        public void SetActiveViewport(int sheetIndex, int rowViewportIndex, int columnViewportIndex) { }
        public void SetActiveViewport(int rowViewportIndex, int columnViewportIndex) { }

        /// <summary>Scrolls so that the active cell is shown.</summary>
        public void ShowActiveCell(VerticalPosition verticalPosition, HorizontalPosition horizontalPosition)
        {
            var s = ActiveSheet; if (s == null) return;
            ShowCell(s.activeRow, s.activeColumn, verticalPosition, horizontalPosition);
        }
        /// <summary>
        /// The viewport indices are ignored here and the single view of the active sheet is
        /// scrolled, whereas FarPoint Spread scrolls the named viewport.
        /// </summary>
        public void ShowCell(int rowViewportIndex, int columnViewportIndex, int row, int column, VerticalPosition v, HorizontalPosition h) => ShowCell(row, column, v, h);

        private void ShowCell(int row, int col, VerticalPosition v, HorizontalPosition h)
        {
            var s = ActiveSheet; if (s == null) return;
            var g = Geo;
            var d = s.DataArea;
            if (row >= g.FrozenRows && row < s.RowCount - g.TrailRows)
            {
                int avail = g.ScrollRect.Height;
                int top = s.topRow;
                bool shown = g.Rows.Any(r => r[0] == row && r[1] + r[2] <= g.ScrollRect.Bottom) && row >= s.topRow;
                if (v == VerticalPosition.Top) top = row;
                else if (v == VerticalPosition.Bottom || (v == VerticalPosition.Nearest && !shown && row > s.topRow) || (v == VerticalPosition.Center))
                {
                    int need = v == VerticalPosition.Center ? avail / 2 : avail;
                    int acc = 0; top = row;
                    for (int r = row; r >= g.FrozenRows; r--)
                    {
                        if (!d.RowVisible(r)) { top = r; continue; }
                        acc += d.RowHeight(r);
                        if (acc > need) break;
                        top = r;
                    }
                    if (v == VerticalPosition.Nearest && !shown && row > s.topRow && top < s.topRow) top = s.topRow;
                }
                else if (v == VerticalPosition.Nearest && row < s.topRow) top = row;
                if (top != s.topRow) SetTopRow(top);
            }
            g = Geo;
            if (col >= g.FrozenCols && col < s.ColumnCount)
            {
                int avail = g.ScrollRect.Width;
                int left = s.leftColumn;
                bool shown = g.Cols.Any(c => c[0] == col && c[1] + c[2] <= g.ScrollRect.Right) && col >= s.leftColumn;
                if (h == HorizontalPosition.Left) left = col;
                else if (h == HorizontalPosition.Right || h == HorizontalPosition.Center || (h == HorizontalPosition.Nearest && !shown && col > s.leftColumn))
                {
                    int need = h == HorizontalPosition.Center ? avail / 2 : avail;
                    int acc = 0; left = col;
                    for (int c = col; c >= g.FrozenCols; c--)
                    {
                        if (!d.ColumnVisible(c)) { left = c; continue; }
                        acc += d.ColumnWidth(c);
                        if (acc > need) break;
                        left = c;
                    }
                }
                else if (h == HorizontalPosition.Nearest && col < s.leftColumn) left = col;
                if (left != s.leftColumn) SetLeftColumn(left);
            }
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            var s = ActiveSheet; if (s == null) return;
            SetTopRow(s.topRow - Math.Sign(e.Delta) * 3);
        }

        // ------------------------------------------------------------ positions
        /// <summary>Rectangle of a data cell (merged size for a span anchor) in control coordinates; empty when not shown.</summary>
        public Rectangle GetCellRectangle(int rowViewportIndex, int columnViewportIndex, int row, int column)
        {
            var s = ActiveSheet; if (s == null) return Rectangle.Empty;
            var g = Geo;
            var cx = g.Cols.FirstOrDefault(c => c[0] == column);
            var ry = g.Rows.FirstOrDefault(r => r[0] == row);
            if (cx == null || ry == null) return Rectangle.Empty;
            var cd = s.DataArea.Get(row, column, false);
            int w = cx[2], h = ry[2];
            if (cd != null && (cd.ColumnSpan > 1 || cd.RowSpan > 1))
            {
                w = SpanWidth(s.DataArea, column, cd.ColumnSpan);
                h = SpanHeight(s.DataArea, row, cd.RowSpan);
            }
            return new Rectangle(cx[1], ry[1], w, h);
        }

        private static int SpanWidth(SheetArea a, int col, int span)
        {
            int w = 0;
            for (int c = col; c < Math.Min(a.ColumnCount, col + span); c++) if (a.ColumnVisible(c)) w += a.ColumnWidth(c);
            return w;
        }
        private static int SpanHeight(SheetArea a, int row, int span)
        {
            int h = 0;
            for (int r = row; r < Math.Min(a.RowCount, row + span); r++) if (a.RowVisible(r)) h += a.RowHeight(r);
            return h;
        }

        /// <summary>Covered cell -> anchor cell of the spans of an area.</summary>
        private readonly Dictionary<SheetArea, Tuple<int, Dictionary<long, long>>> spanCache = new Dictionary<SheetArea, Tuple<int, Dictionary<long, long>>>();
        private static long Key(int r, int c) => ((long)r << 32) | (uint)c;
        private Dictionary<long, long> SpanMap(SheetArea a)
        {
            if (spanCache.TryGetValue(a, out var t) && t.Item1 == a.S.spanVersion) return t.Item2;
            var map = new Dictionary<long, long>();
            for (int r = 0; r < a.RowCount; r++)
                for (int c = 0; c < a.ColumnCount; c++)
                {
                    var m = a.CellMap(r, c, false, out int key);
                    if (m == null) { if (a is DataArea || a is RowHeaderArea) break; continue; }
                    if (!m.TryGetValue(key, out var cd) || (cd.RowSpan <= 1 && cd.ColumnSpan <= 1)) continue;
                    for (int rr = r; rr < Math.Min(a.RowCount, r + cd.RowSpan); rr++)
                        for (int cc = c; cc < Math.Min(a.ColumnCount, c + cd.ColumnSpan); cc++)
                            if (rr != r || cc != c) map[Key(rr, cc)] = Key(r, c);
                }
            spanCache[a] = Tuple.Create(a.S.spanVersion, map);
            return map;
        }
        private void Anchor(SheetArea a, ref int row, ref int col)
        {
            if (SpanMap(a).TryGetValue(Key(row, col), out var k)) { row = (int)(k >> 32); col = (int)(k & 0xffffffff); }
        }

        private enum HitKind { None, Data, ColumnHeader, RowHeader, Corner, Tab, ColumnResize, RowResize }
        private HitKind Hit(Point p, out int row, out int col)
        {
            row = -1; col = -1;
            var s = ActiveSheet; if (s == null) return HitKind.None;
            var g = Geo;
            if (!g.Tabs.IsEmpty && g.Tabs.Contains(p))
            {
                int x = g.Tabs.Left + 2, i = 0;
                foreach (var sh in sheets)
                {
                    if (sh.Visible)
                    {
                        int w = TabWidth(sh);
                        if (p.X >= x && p.X < x + w) { col = i; return HitKind.Tab; }
                        x += w;
                    }
                    i++;
                }
                return HitKind.None;
            }
            if (!g.Cells.Contains(p)) return HitKind.None;
            bool inHeaderRows = p.Y < g.Y0, inHeaderCols = p.X < g.X0;
            if (inHeaderRows && inHeaderCols) return HitKind.Corner;
            if (inHeaderRows)
            {
                foreach (var c in g.Cols)
                {
                    if (Math.Abs(p.X - (c[1] + c[2])) <= 2 && (s.columns[c[0]].Resizable ?? s.defaultColumn.Resizable ?? true))
                    { col = c[0]; return HitKind.ColumnResize; }
                    if (p.X >= c[1] && p.X < c[1] + c[2]) col = c[0];
                }
                foreach (var r in g.HeaderRows) if (p.Y >= r[1] && p.Y < r[1] + r[2]) row = r[0];
                if (col < 0) return HitKind.None;
                if (row >= 0) Anchor(s.ColumnHeaderArea, ref row, ref col);
                return HitKind.ColumnHeader;
            }
            if (inHeaderCols)
            {
                foreach (var r in g.Rows)
                {
                    if (Math.Abs(p.Y - (r[1] + r[2])) <= 2 && RowResizable(s, r[0])) { row = r[0]; return HitKind.RowResize; }
                    if (p.Y >= r[1] && p.Y < r[1] + r[2]) row = r[0];
                }
                foreach (var c in g.HeaderCols) if (p.X >= c[1] && p.X < c[1] + c[2]) col = c[0];
                return row < 0 ? HitKind.None : HitKind.RowHeader;
            }
            foreach (var c in g.Cols) if (p.X >= c[1] && p.X < c[1] + c[2]) col = c[0];
            foreach (var r in g.Rows) if (p.Y >= r[1] && p.Y < r[1] + r[2]) row = r[0];
            if (row < 0 || col < 0) { row = -1; col = -1; return HitKind.None; }
            Anchor(s.DataArea, ref row, ref col);
            return HitKind.Data;
        }
        private static bool RowResizable(SheetView s, int row)
        {
            var ri = s.rows[row];
            return ri.Resizable ?? s.defaultRow.Resizable ?? true;
        }

        // ------------------------------------------------------------ painting
        protected override void OnPaint(PaintEventArgs e)
        {
            var gr = e.Graphics;
            var s = ActiveSheet;
            var g = Geo;
            gr.Clear(s?.GrayAreaBackColor ?? SystemColors.ControlDark);
            if (s != null)
            {
                PaintData(gr, s, g);
                PaintColumnHeader(gr, s, g);
                PaintRowHeader(gr, s, g);
                if (g.HeaderH > 0 && g.HeaderW > 0)
                {
                    var corner = new Rectangle(g.Cells.Left, g.Cells.Top, g.HeaderW, g.HeaderH);
                    var cb = s.sheetCornerStyle.BackColor;
                    using (var br = new SolidBrush(cb.IsEmpty ? HeaderBack(s) : cb)) gr.FillRectangle(br, corner);
                    ControlPaint.DrawBorder3D(gr, corner, Border3DStyle.RaisedInner);
                }
            }
            if (!g.Tabs.IsEmpty) PaintTabs(gr, g);
            if (vBar.Visible && hBar.Visible)
                gr.FillRectangle(SystemBrushes.Control, vBar.Left, hBar.Top, vBar.Width, hBar.Height);
            if (borderStyle == System.Windows.Forms.BorderStyle.Fixed3D) ControlPaint.DrawBorder3D(gr, ClientRectangle, Border3DStyle.Sunken);
            else if (borderStyle == System.Windows.Forms.BorderStyle.FixedSingle) ControlPaint.DrawBorder(gr, ClientRectangle, Color.Black, ButtonBorderStyle.Solid);
            base.OnPaint(e);
        }

        private Color HeaderBack(SheetView s) => s.columnHeaderStyle.BackColor.IsEmpty ? SystemColors.Control : s.columnHeaderStyle.BackColor;

        internal static string HeaderText(SheetView s, SheetArea a, int row, int col)
        {
            var v = a.GetValue(row, col);
            if (v != null) return a.GetText(row, col);
            int labelRow = s.columnAutoTextIndex >= 0 && s.columnAutoTextIndex < s.headerRows.Count ? s.columnAutoTextIndex : s.headerRows.Count - 1;
            if (row != labelRow) return "";
            switch (s.columnAutoText)
            {
                case HeaderAutoText.Blank: return "";
                case HeaderAutoText.Numbers: return (col + 1).ToString(CultureInfo.InvariantCulture);
                default: return s.ReferenceStyle == ReferenceStyle.R1C1 ? (col + 1).ToString(CultureInfo.InvariantCulture) : ColumnLetters(col);
            }
        }
        internal static string RowHeaderText(SheetView s, int row, int col)
        {
            var a = s.RowHeaderArea;
            var v = a.GetValue(row, col);
            if (v != null) return a.GetText(row, col);
            if (col != s.headerColumns.Count - 1 || s.rowAutoText == HeaderAutoText.Blank) return "";
            return (row + 1).ToString(CultureInfo.InvariantCulture);
        }
        private static string ColumnLetters(int col)
        {
            string t = "";
            col++;
            while (col > 0) { int m = (col - 1) % 26; t = (char)('A' + m) + t; col = (col - 1) / 26; }
            return t;
        }

        private void PaintData(Graphics gr, SheetView s, Geometry g)
        {
            var d = s.DataArea;
            var spans = SpanMap(d);
            var drawn = new HashSet<long>();
            var dataRect = Rectangle.FromLTRB(g.X0, g.Y0, g.Cells.Right, g.Cells.Bottom);
            var hLine = s.HorizontalGridLine; var vLine = s.VerticalGridLine;
            // column merge runs (SetColumnMerge): rows whose text equals the row above draw as one block
            var mergeTop = new Dictionary<long, int>();
            foreach (var c in g.Cols)
            {
                if (s.columns[c[0]].Merge != MergePolicy.Always) continue;
                int prevRow = -2; string prevText = null; int runStart = -1;
                foreach (var r in g.Rows)
                {
                    string t = d.GetText(r[0], c[0]);
                    if (r[0] == prevRow + 1 && t.Length > 0 && t == prevText) mergeTop[Key(r[0], c[0])] = runStart;
                    else runStart = r[0];
                    prevRow = r[0]; prevText = t;
                }
            }
            var rowPos = g.Rows.ToDictionary(r => r[0], r => r);
            var colPos = g.Cols.ToDictionary(c => c[0], c => c);
            var region = gr.Clip;
            foreach (var r in g.Rows)
                foreach (var c in g.Cols)
                {
                    int row = r[0], col = c[0];
                    var cell = new Rectangle(c[1], r[1], c[2], r[2]);
                    int ar = row, ac = col;
                    if (spans.TryGetValue(Key(row, col), out var k)) { ar = (int)(k >> 32); ac = (int)(k & 0xffffffff); }
                    if (ar != row || ac != col)
                    {
                        if (!drawn.Add(Key(ar, ac))) continue;
                        // the anchor is off-screen: place it relative to this cell
                        int x = c[1], y = r[1];
                        for (int cc = col - 1; cc >= ac; cc--) if (d.ColumnVisible(cc)) x -= d.ColumnWidth(cc);
                        for (int rr = row - 1; rr >= ar; rr--) if (d.RowVisible(rr)) y -= d.RowHeight(rr);
                        var cd = d.Get(ar, ac, false);
                        cell = new Rectangle(x, y, SpanWidth(d, ac, cd.ColumnSpan), SpanHeight(d, ar, cd.RowSpan));
                        row = ar; col = ac;
                    }
                    else
                    {
                        var cd = d.Get(row, col, false);
                        if (cd != null && (cd.RowSpan > 1 || cd.ColumnSpan > 1))
                        {
                            if (!drawn.Add(Key(row, col))) continue;
                            cell = new Rectangle(c[1], r[1], SpanWidth(d, col, cd.ColumnSpan), SpanHeight(d, row, cd.RowSpan));
                        }
                    }
                    bool mergedBelow = mergeTop.ContainsKey(Key(row, col));
                    // clip to the part of the grid the cell belongs to (frozen or scrolling)
                    var clip = Rectangle.Intersect(dataRect, ClipFor(g, r[0], c[0]));
                    gr.SetClip(clip);
                    DrawDataCell(gr, s, d, row, col, cell, mergedBelow, mergeTop.ContainsKey(Key(row + 1, col)) && rowPos.ContainsKey(row + 1), hLine, vLine);
                    gr.Clip = region;
                }
            // active cell frame
            if (s.RowCount > 0 && s.ColumnCount > 0 && IsCellMode(s))
            {
                var rect = GetCellRectangle(0, 0, s.activeRow, s.activeColumn);
                if (!rect.IsEmpty)
                {
                    int th = FocusRenderer?.Thickness ?? 2;
                    if (!Focused && !editor.Focused) th = 1;
                    using (var p = new Pen(FocusRenderer?.Color ?? Color.Black, th))
                    {
                        p.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset;
                        gr.SetClip(dataRect);
                        gr.DrawRectangle(p, rect.X, rect.Y, rect.Width - 1, rect.Height - 1);
                        gr.Clip = region;
                    }
                }
            }
        }

        private static Rectangle ClipFor(Geometry g, int row, int col)
        {
            int left = col < g.FrozenCols ? g.X0 : g.X0 + g.FrozenW;
            int right = col < g.FrozenCols ? g.X0 + g.FrozenW : g.Cells.Right;
            int top, bottom;
            if (row < g.FrozenRows) { top = g.Y0; bottom = g.Y0 + g.FrozenH; }
            else if (g.TrailRows > 0 && row >= g.TrailStart) { top = g.TrailTop; bottom = g.Cells.Bottom; }
            else { top = g.Y0 + g.FrozenH; bottom = g.ScrollRect.Bottom; }
            return Rectangle.FromLTRB(left, top, right, bottom);
        }

        private static bool IsCellMode(SheetView s) => s.OperationMode == OperationMode.Normal || s.OperationMode == OperationMode.ReadOnly || s.OperationMode == OperationMode.RowMode;

        private bool IsHighlighted(SheetView s, int row, int col)
        {
            switch (s.OperationMode)
            {
                case OperationMode.RowMode:
                case OperationMode.SingleSelect:
                    return row == s.activeRow || s.IsSelected(row, col);
                case OperationMode.MultiSelect:
                case OperationMode.ExtendedSelect:
                    return s.IsSelected(row, col);
                default:
                    return s.IsSelected(row, col) && !(row == s.activeRow && col == s.activeColumn);
            }
        }

        private void DrawDataCell(Graphics gr, SheetView s, SheetArea d, int row, int col, Rectangle rect, bool hideText, bool mergedWithNext,
                                  GridLine hLine, GridLine vLine)
        {
            var back = d.BackColorAt(row, col);
            if (back.IsEmpty) back = SystemColors.Window;
            var fore = d.ForeColorAt(row, col);
            if (fore.IsEmpty) fore = SystemColors.WindowText;
            bool hi = IsHighlighted(s, row, col);
            using (var br = new SolidBrush(back)) gr.FillRectangle(br, rect);
            if (hi)
            {
                var sel = s.SelectionBackColor.IsEmpty ? SystemColors.Highlight : s.SelectionBackColor;
                using (var br = new SolidBrush(Color.FromArgb(s.SelectionBackColor.IsEmpty || s.SelectionBackColor.A == 255 ? 90 : s.SelectionBackColor.A, sel)))
                    gr.FillRectangle(br, rect);
                if (!s.SelectionForeColor.IsEmpty) fore = s.SelectionForeColor;
            }
            var img = d.ImageAt(row, col);
            if (img?.Image != null) gr.DrawImage(img.Image, rect);
            var type = d.FormatterAt(row, col);
            var value = d.GetValue(row, col);
            var inner = Rectangle.Inflate(rect, -2, -1);
            if (!(editing && row == editRow && col == editColumn && s == ActiveSheet) && !hideText)
            {
                if (type is CheckBoxCellType)
                {
                    int sz = Math.Min(13, Math.Min(rect.Width, rect.Height) - 2);
                    if (sz > 4)
                    {
                        var ha = d.HAlignAt(row, col);
                        int x = ha == CellHorizontalAlignment.Left ? inner.Left : ha == CellHorizontalAlignment.Right ? inner.Right - sz : rect.Left + (rect.Width - sz) / 2;
                        var box = new Rectangle(x, rect.Top + (rect.Height - sz) / 2, sz, sz);
                        ControlPaint.DrawCheckBox(gr, box, (CheckBoxCellType.IsChecked(value) ? ButtonState.Checked : ButtonState.Normal) | ButtonState.Flat);
                    }
                }
                else if (type is ButtonCellType bt)
                {
                    var btn = Rectangle.Inflate(rect, -1, -1);
                    ControlPaint.DrawButton(gr, btn, ButtonState.Normal);
                    TextRenderer.DrawText(gr, type.Format(value), d.FontAt(row, col) ?? Font, btn, SystemColors.ControlText,
                        TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine);
                }
                else
                {
                    var text = type.Format(value);
                    if (text.Length > 0)
                    {
                        fore = type.ForeColorFor(value, fore);
                        DrawText(gr, text, d.FontAt(row, col) ?? Font, fore, inner, d.HAlignAt(row, col), d.VAlignAt(row, col),
                                 (type as TextCellType)?.WordWrap == true || text.IndexOf('\n') >= 0);
                    }
                }
            }
            DrawGrid(gr, rect, hLine, vLine, mergedWithNext);
            var cd = d.Get(row, col, false);
            cd?.Border?.Draw(gr, rect);
            if (!string.IsNullOrEmpty(cd?.Note))
                using (var br = new SolidBrush(Color.Red))
                    gr.FillPolygon(br, new[] { new Point(rect.Right - 6, rect.Top), new Point(rect.Right - 1, rect.Top), new Point(rect.Right - 1, rect.Top + 5) });
        }

        private static void DrawGrid(Graphics gr, Rectangle rect, GridLine hLine, GridLine vLine, bool skipBottom)
        {
            if (vLine != null && vLine.Type != GridLineType.None)
                using (var p = GridPen(vLine)) gr.DrawLine(p, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1);
            if (!skipBottom && hLine != null && hLine.Type != GridLineType.None)
                using (var p = GridPen(hLine)) gr.DrawLine(p, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1);
        }
        private static Pen GridPen(GridLine l)
        {
            var p = new Pen(l.Color.IsEmpty ? Color.Silver : l.Color);
            if (l.Type == GridLineType.Dashed) p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
            else if (l.Type == GridLineType.Dotted || l.Type == GridLineType.Dot || l.Type == GridLineType.CloseDotted || l.Type == GridLineType.DotMatrix) p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
            return p;
        }

        private static void DrawText(Graphics gr, string text, Font font, Color color, Rectangle rect, CellHorizontalAlignment ha, CellVerticalAlignment va, bool wrap)
        {
            using (var sf = new StringFormat())
            using (var br = new SolidBrush(color))
            {
                sf.Alignment = ha == CellHorizontalAlignment.Right ? StringAlignment.Far : ha == CellHorizontalAlignment.Center ? StringAlignment.Center : StringAlignment.Near;
                sf.LineAlignment = va == CellVerticalAlignment.Top ? StringAlignment.Near : va == CellVerticalAlignment.Bottom ? StringAlignment.Far : StringAlignment.Center;
                sf.Trimming = StringTrimming.None;
                if (!wrap) sf.FormatFlags |= StringFormatFlags.NoWrap;
                gr.DrawString(text, font, br, rect, sf);
            }
        }

        private void PaintColumnHeader(Graphics gr, SheetView s, Geometry g)
        {
            if (g.HeaderH <= 0) return;
            var a = s.ColumnHeaderArea;
            var spans = SpanMap(a);
            var drawn = new HashSet<long>();
            var area = Rectangle.FromLTRB(g.X0, g.Cells.Top, g.Cells.Right, g.Y0);
            var region = gr.Clip;
            foreach (var r in g.HeaderRows)
                foreach (var c in g.Cols)
                {
                    int row = r[0], col = c[0];
                    var rect = new Rectangle(c[1], r[1], c[2], r[2]);
                    if (spans.TryGetValue(Key(row, col), out var k))
                    {
                        int ar = (int)(k >> 32), ac = (int)(k & 0xffffffff);
                        if (!drawn.Add(Key(ar, ac))) continue;
                        int x = c[1], y = r[1];
                        for (int cc = col - 1; cc >= ac; cc--) if (a.ColumnVisible(cc)) x -= a.ColumnWidth(cc);
                        for (int rr = row - 1; rr >= ar; rr--) if (a.RowVisible(rr)) y -= a.RowHeight(rr);
                        var acd = a.Get(ar, ac, false);
                        rect = new Rectangle(x, y, SpanWidth(a, ac, acd.ColumnSpan), SpanHeight(a, ar, acd.RowSpan));
                        row = ar; col = ac;
                    }
                    else
                    {
                        var cd = a.Get(row, col, false);
                        if (cd != null && (cd.RowSpan > 1 || cd.ColumnSpan > 1))
                        {
                            if (!drawn.Add(Key(row, col))) continue;
                            rect = new Rectangle(c[1], r[1], SpanWidth(a, col, cd.ColumnSpan), SpanHeight(a, row, cd.RowSpan));
                        }
                    }
                    var clip = Rectangle.Intersect(area, Rectangle.FromLTRB(c[0] < g.FrozenCols ? g.X0 : g.X0 + g.FrozenW, g.Cells.Top,
                                                                            c[0] < g.FrozenCols ? g.X0 + g.FrozenW : g.Cells.Right, g.Y0));
                    gr.SetClip(clip);
                    DrawHeaderCell(gr, a, row, col, rect, HeaderText(s, a, row, col), s.DataArea.ColumnList[col].SortAscending, col == s.activeColumn && IsCellMode(s));
                    gr.Clip = region;
                }
        }

        private void PaintRowHeader(Graphics gr, SheetView s, Geometry g)
        {
            if (g.HeaderW <= 0) return;
            var a = s.RowHeaderArea;
            var spans = SpanMap(a);
            var drawn = new HashSet<long>();
            var region = gr.Clip;
            foreach (var r in g.Rows)
                foreach (var c in g.HeaderCols)
                {
                    int row = r[0], col = c[0];
                    var rect = new Rectangle(c[1], r[1], c[2], r[2]);
                    if (spans.TryGetValue(Key(row, col), out var k))
                    {
                        int ar = (int)(k >> 32), ac = (int)(k & 0xffffffff);
                        if (!drawn.Add(Key(ar, ac))) continue;
                        int x = c[1], y = r[1];
                        for (int cc = col - 1; cc >= ac; cc--) if (a.ColumnVisible(cc)) x -= a.ColumnWidth(cc);
                        for (int rr = row - 1; rr >= ar; rr--) if (a.RowVisible(rr)) y -= a.RowHeight(rr);
                        var acd = a.Get(ar, ac, false);
                        rect = new Rectangle(x, y, SpanWidth(a, ac, acd.ColumnSpan), SpanHeight(a, ar, acd.RowSpan));
                        row = ar; col = ac;
                    }
                    else
                    {
                        var cd = a.Get(row, col, false);
                        if (cd != null && (cd.RowSpan > 1 || cd.ColumnSpan > 1))
                        {
                            if (!drawn.Add(Key(row, col))) continue;
                            rect = new Rectangle(c[1], r[1], SpanWidth(a, col, cd.ColumnSpan), SpanHeight(a, row, cd.RowSpan));
                        }
                    }
                    var clip = Rectangle.FromLTRB(g.Cells.Left, ClipFor(g, r[0], 0).Top, g.X0, ClipFor(g, r[0], 0).Bottom);
                    gr.SetClip(clip);
                    DrawHeaderCell(gr, a, row, col, rect, RowHeaderText(s, row, col), null, row == s.activeRow && IsCellMode(s));
                    gr.Clip = region;
                }
        }

        private void DrawHeaderCell(Graphics gr, SheetArea a, int row, int col, Rectangle rect, string text, bool? sort, bool current)
        {
            var back = a.BackColorAt(row, col);
            if (back.IsEmpty) back = SystemColors.Control;
            var fore = a.ForeColorAt(row, col);
            if (fore.IsEmpty) fore = SystemColors.ControlText;
            using (var br = new SolidBrush(current ? ControlPaint.Dark(back, 0.05f) : back)) gr.FillRectangle(br, rect);
            using (var p = new Pen(ControlPaint.Dark(back, 0.2f)))
            {
                gr.DrawLine(p, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1);
                gr.DrawLine(p, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1);
            }
            using (var p = new Pen(ControlPaint.LightLight(back)))
            {
                gr.DrawLine(p, rect.Left, rect.Top, rect.Right - 2, rect.Top);
                gr.DrawLine(p, rect.Left, rect.Top, rect.Left, rect.Bottom - 2);
            }
            var ha = a.Resolve<CellHorizontalAlignment>(row, col, st => st.hAlign == CellHorizontalAlignment.General ? (CellHorizontalAlignment?)null : st.hAlign);
            if (ha == CellHorizontalAlignment.General) ha = CellHorizontalAlignment.Center;
            DrawText(gr, text ?? "", a.FontAt(row, col) ?? Font, fore, Rectangle.Inflate(rect, -2, -1), ha, a.VAlignAt(row, col), true);
            if (sort.HasValue)
            {
                int cx = rect.Right - 8, cy = rect.Top + rect.Height / 2;
                var pts = sort.Value ? new[] { new Point(cx - 3, cy + 2), new Point(cx + 3, cy + 2), new Point(cx, cy - 2) }
                                     : new[] { new Point(cx - 3, cy - 2), new Point(cx + 3, cy - 2), new Point(cx, cy + 2) };
                gr.FillPolygon(Brushes.Gray, pts);
            }
            a.Get(row, col, false)?.Border?.Draw(gr, rect);
        }

        private int TabWidth(SheetView s)
        {
            using (var g = CreateGraphics())
                return (int)Math.Ceiling(g.MeasureString(s.SheetName ?? "", Font).Width) + 16;
        }

        private void PaintTabs(Graphics gr, Geometry g)
        {
            gr.FillRectangle(SystemBrushes.Control, g.Tabs);
            int x = g.Tabs.Left + 2, i = 0;
            foreach (var sh in sheets)
            {
                if (sh.Visible)
                {
                    int w = TabWidth(sh);
                    var r = new Rectangle(x, g.Tabs.Top + 1, w, g.Tabs.Height - 3);
                    var info = i == activeSheetIndex ? TabStrip.ActiveSheetTab : TabStrip.DefaultSheetTab;
                    using (var br = new SolidBrush(info.BackColor.IsEmpty ? SystemColors.Control : info.BackColor)) gr.FillRectangle(br, r);
                    gr.DrawRectangle(SystemPens.ControlDark, r);
                    TextRenderer.DrawText(gr, sh.SheetName ?? "", Font, r, info.ForeColor.IsEmpty ? SystemColors.ControlText : info.ForeColor,
                        TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine);
                    x += w;
                }
                i++;
            }
        }

        // ------------------------------------------------------------ mouse
        private enum Drag { None, Column, Row, Select }
        private Drag drag;
        private int dragIndex, dragStart, dragOrig, selAnchorRow, selAnchorCol;

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (CanFocus && !Focused && !editor.Focused) Focus();
            var s = ActiveSheet; if (s == null) return;
            var kind = Hit(e.Location, out int row, out int col);
            switch (kind)
            {
                case HitKind.Tab:
                    ActiveSheetIndex = col;
                    return;
                case HitKind.ColumnResize:
                    if (e.Button != MouseButtons.Left) return;
                    EndEdit(true);
                    drag = Drag.Column; dragIndex = col; dragStart = e.X; dragOrig = s.DataArea.ColumnWidth(col);
                    Capture = true;
                    return;
                case HitKind.RowResize:
                    if (e.Button != MouseButtons.Left) return;
                    EndEdit(true);
                    drag = Drag.Row; dragIndex = row; dragStart = e.Y; dragOrig = s.DataArea.RowHeight(row);
                    Capture = true;
                    return;
            }
            if (kind == HitKind.None) return;
            var args = new CellClickEventArgs(view, kind == HitKind.Corner ? -1 : row, kind == HitKind.Corner ? -1 : col, e.X, e.Y, e.Button,
                                              kind == HitKind.ColumnHeader || kind == HitKind.Corner, kind == HitKind.RowHeader || kind == HitKind.Corner);
            CellClick?.Invoke(this, args);
            if (args.Cancel || ActiveSheet != s) return;
            if (kind == HitKind.ColumnHeader)
            {
                if (e.Button == MouseButtons.Left && col >= 0 && col < s.ColumnCount && s.columns[col].AllowAutoSort)
                {
                    EndEdit(true);
                    bool asc = s.columns[col].SortAscending != true;
                    s.AutoSort(col, asc);
                    AutoSortedColumn?.Invoke(this, new AutoSortedColumnEventArgs(col, asc));
                }
                return;
            }
            if (kind == HitKind.RowHeader)
            {
                if (e.Button != MouseButtons.Left) return;
                if (MoveActive(row, s.activeColumn)) SelectRowByClick(s, row);
                return;
            }
            if (kind != HitKind.Data) return;
            if (e.Button == MouseButtons.Left)
            {
                if ((ModifierKeys & Keys.Shift) != 0 && IsCellMode(s) && s.SelectionPolicy != SelectionPolicy.Single)
                {
                    SelectBlock(s, s.activeRow, s.activeColumn, row, col);
                    return;
                }
                if (!MoveActive(row, col)) return;
                SelectRowByClick(s, row);
                if (IsCellMode(s) && s.OperationMode != OperationMode.RowMode)
                {
                    s.selections.Clear();
                    drag = Drag.Select; selAnchorRow = row; selAnchorCol = col; Capture = true;
                }
                var type = s.DataArea.FormatterAt(row, col);
                if ((type is CheckBoxCellType || type is ButtonCellType) && s.CanEdit(row, col)) ClickButtonCell(s, row, col);
            }
            else if (e.Button == MouseButtons.Right && IsCellMode(s))
            {
                MoveActive(row, col);
            }
            Invalidate();
        }

        private void SelectRowByClick(SheetView s, int row)
        {
            switch (s.OperationMode)
            {
                case OperationMode.SingleSelect:
                case OperationMode.RowMode:
                    s.selections.Clear();
                    s.selections.Add(new CellRange(row, -1, 1, -1));
                    break;
                case OperationMode.MultiSelect:
                    if (s.IsSelected(row, 0)) s.selections.RemoveAll(r => r.Row == row && r.RowCount == 1);
                    else s.selections.Add(new CellRange(row, -1, 1, -1));
                    break;
                case OperationMode.ExtendedSelect:
                    if ((ModifierKeys & Keys.Control) != 0)
                    {
                        if (s.IsSelected(row, 0)) s.selections.RemoveAll(r => r.Row == row && r.RowCount == 1);
                        else s.selections.Add(new CellRange(row, -1, 1, -1));
                    }
                    else { s.selections.Clear(); s.selections.Add(new CellRange(row, -1, 1, -1)); }
                    break;
            }
            Invalidate();
        }

        private void SelectBlock(SheetView s, int r0, int c0, int r1, int c1)
        {
            s.selections.Clear();
            s.selections.Add(new CellRange(Math.Min(r0, r1), Math.Min(c0, c1), Math.Abs(r1 - r0) + 1, Math.Abs(c1 - c0) + 1));
            Invalidate();
        }

        private void ClickButtonCell(SheetView s, int row, int col)
        {
            var type = s.DataArea.FormatterAt(row, col);
            if (type is CheckBoxCellType)
            {
                bool now = !CheckBoxCellType.IsChecked(s.DataArea.GetValue(row, col));
                s.DataArea.SetValue(row, col, now);
                Invalidate();
                ButtonClicked?.Invoke(this, new EditorNotifyEventArgs(view, null, row, col));
                Change?.Invoke(this, new ChangeEventArgs(view, row, col));
            }
            else if (type is ButtonCellType)
                ButtonClicked?.Invoke(this, new EditorNotifyEventArgs(view, null, row, col));
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var s = ActiveSheet; if (s == null) return;
            if (drag == Drag.Column)
            {
                s.columns[dragIndex].Width = Math.Max(0, dragOrig + e.X - dragStart);
                LayoutChanged();
                return;
            }
            if (drag == Drag.Row)
            {
                s.rows[dragIndex].Height = Math.Max(0, dragOrig + e.Y - dragStart);
                LayoutChanged();
                return;
            }
            if (drag == Drag.Select && e.Button == MouseButtons.Left)
            {
                if (Hit(e.Location, out int row, out int col) == HitKind.Data && (row != selAnchorRow || col != selAnchorCol) &&
                    s.SelectionPolicy != SelectionPolicy.Single && (SelectionBlockOptions & SelectionBlockOptions.Cells) != 0)
                    SelectBlock(s, selAnchorRow, selAnchorCol, row, col);
                return;
            }
            var kind = Hit(e.Location, out _, out _);
            Cursor = kind == HitKind.ColumnResize ? Cursors.VSplit : kind == HitKind.RowResize ? Cursors.HSplit : Cursors.Default;
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            var was = drag;
            drag = Drag.None;
            Capture = false;
            if (was == Drag.Column)
                ColumnWidthChanged?.Invoke(this, new ColumnWidthChangedEventArgs(new[] { new ColumnWidthChangeExtents(dragIndex, dragIndex) }));
            else if (was == Drag.Row)
                RowHeightChanged?.Invoke(this, new RowHeightChangedEventArgs(new[] { new RowHeightChangeExtents(dragIndex, dragIndex) }));
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            var s = ActiveSheet; if (s == null) return;
            var kind = Hit(e.Location, out int row, out int col);
            if (kind != HitKind.Data && kind != HitKind.ColumnHeader && kind != HitKind.RowHeader && kind != HitKind.Corner) return;
            var args = new CellClickEventArgs(view, kind == HitKind.Corner ? -1 : row, kind == HitKind.Corner ? -1 : col, e.X, e.Y, e.Button,
                                              kind == HitKind.ColumnHeader || kind == HitKind.Corner, kind == HitKind.RowHeader || kind == HitKind.Corner);
            CellDoubleClick?.Invoke(this, args);
            if (args.Cancel || kind != HitKind.Data || ActiveSheet != s) return;
            if (row == s.activeRow && col == s.activeColumn && s.DataArea.FormatterAt(row, col).IsTextEditable) StartEdit(null);
        }

        // ------------------------------------------------------------ keys
        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Up: case Keys.Down: case Keys.Left: case Keys.Right:
                case Keys.Enter: case Keys.Tab: case Keys.Home: case Keys.End:
                case Keys.PageUp: case Keys.PageDown: case Keys.Escape:
                    return focusedMap.Get(new Keystroke(keyData & Keys.KeyCode, keyData & Keys.Modifiers)) is object a && a != SpreadActions.None;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled) return;
            var action = focusedMap.Get(new Keystroke(e.KeyCode, e.Modifiers));
            if (action != null && action != SpreadActions.None) { e.Handled = DoAction(action); }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || editing || char.IsControl(e.KeyChar)) return;
            var s = ActiveSheet; if (s == null || s.RowCount == 0 || s.ColumnCount == 0) return;
            if (!IsCellMode(s) || !s.CanEdit(s.activeRow, s.activeColumn) || !s.DataArea.FormatterAt(s.activeRow, s.activeColumn).IsTextEditable) return;
            StartEdit(e.KeyChar.ToString());
            e.Handled = true;
        }

        /// <summary>A key pressed in the cell editor: first the spread's KeyDown handlers, then the editing key map.</summary>
        internal bool EditorKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled) return true;
            var action = editingMap.Get(new Keystroke(e.KeyCode, e.Modifiers));
            if (action == null || action == SpreadActions.None) return false;
            return DoAction(action);
        }
        internal bool EditorWantsKey(Keys keyData) => editingMap.Get(new Keystroke(keyData & Keys.KeyCode, keyData & Keys.Modifiers)) is object a && a != SpreadActions.None;

        private bool DoAction(object action)
        {
            var s = ActiveSheet; if (s == null || s.RowCount == 0 || s.ColumnCount == 0) return false;
            int r = s.activeRow, c = s.activeColumn;
            string a = action as string ?? action.ToString();
            switch (a)
            {
                case "MoveToNextRow": return Go(NextRow(s, r, c, 1), c);
                case "MoveToPreviousRow": return Go(NextRow(s, r, c, -1), c);
                case "MoveToNextColumn": return Go(r, NextCol(s, r, c, 1, false));
                case "MoveToPreviousColumn": return Go(r, NextCol(s, r, c, -1, false));
                case "MoveToNextColumnWrap": { var t = Wrap(s, r, c, 1); return Go(t.Item1, t.Item2); }
                case "MoveToPreviousColumnWrap": { var t = Wrap(s, r, c, -1); return Go(t.Item1, t.Item2); }
                case "MoveToFirstColumn": return Go(r, FirstVisibleCol(s, 0, 1));
                case "MoveToLastColumn": return Go(r, FirstVisibleCol(s, s.ColumnCount - 1, -1));
                case "MoveToFirstCell": return Go(FirstVisibleRow(s, 0, 1), FirstVisibleCol(s, 0, 1));
                case "MoveToLastCell": return Go(FirstVisibleRow(s, s.RowCount - 1, -1), FirstVisibleCol(s, s.ColumnCount - 1, -1));
                case "MoveToNextPageOfRows": return Go(Math.Min(s.RowCount - 1, r + Math.Max(1, Geo.Rows.Count - 1)), c);
                case "MoveToPreviousPageOfRows": return Go(Math.Max(0, r - Math.Max(1, Geo.Rows.Count - 1)), c);
                case "StartEditing": if (!editing) StartEdit(null); return true;
                case "StopEditing": EndEdit(true); return true;
                case "CancelEditing": EndEdit(false); return true;
                case "ClearCell":
                    if (!editing && IsCellMode(s) && s.CanEdit(r, c))
                    {
                        if (s.DataArea.GetValue(r, c) != null)
                        {
                            s.DataArea.SetValue(r, c, null);
                            Invalidate();
                            Change?.Invoke(this, new ChangeEventArgs(view, r, c));
                        }
                        return true;
                    }
                    return false;
                case "ToggleCheckBox":
                    var type = s.DataArea.FormatterAt(r, c);
                    if ((type is CheckBoxCellType || type is ButtonCellType) && s.CanEdit(r, c)) { ClickButtonCell(s, r, c); return true; }
                    return false;
            }
            return false;
        }

        private bool Go(int row, int col)
        {
            var s = ActiveSheet;
            if (row < 0 || col < 0) return true;
            Anchor(s.DataArea, ref row, ref col);
            if (row == s.activeRow && col == s.activeColumn) { if (editing) EndEdit(true); return true; }
            if (MoveActive(row, col))
            {
                if (s.OperationMode != OperationMode.Normal && s.OperationMode != OperationMode.ReadOnly && s.OperationMode != OperationMode.MultiSelect) SelectRowByClick(s, row);
                else s.selections.Clear();
            }
            return true;
        }

        private static int FirstVisibleRow(SheetView s, int from, int step)
        {
            for (int r = from; r >= 0 && r < s.RowCount; r += step) if (s.rows[r].Visible) return r;
            return -1;
        }
        private static int FirstVisibleCol(SheetView s, int from, int step)
        {
            for (int c = from; c >= 0 && c < s.ColumnCount; c += step) if (s.columns[c].Visible) return c;
            return -1;
        }
        private int NextRow(SheetView s, int r, int c, int step)
        {
            var cd = s.DataArea.Get(r, c, false);
            int from = step > 0 ? r + Math.Max(1, cd?.RowSpan ?? 1) : r - 1;
            for (int i = from; i >= 0 && i < s.RowCount; i += step)
            {
                if (!s.rows[i].Visible) continue;
                int rr = i, cc = c; Anchor(s.DataArea, ref rr, ref cc);
                if (rr == r && cc == c) continue;
                return i;
            }
            return r;
        }
        private int NextCol(SheetView s, int r, int c, int step, bool tabOnly)
        {
            var cd = s.DataArea.Get(r, c, false);
            int from = step > 0 ? c + Math.Max(1, cd?.ColumnSpan ?? 1) : c - 1;
            for (int i = from; i >= 0 && i < s.ColumnCount; i += step)
            {
                if (!s.columns[i].Visible) continue;
                int rr = r, cc = i; Anchor(s.DataArea, ref rr, ref cc);
                if (rr == r && cc == c) continue;
                if (tabOnly && !(s.DataArea.Get(rr, cc, false)?.TabStop ?? true)) continue;
                return i;
            }
            return -1;
        }
        private Tuple<int, int> Wrap(SheetView s, int r, int c, int step)
        {
            int nc = NextCol(s, r, c, step, true);
            if (nc >= 0) return Tuple.Create(r, nc);
            for (int row = r + step; row >= 0 && row < s.RowCount; row += step)
            {
                if (!s.rows[row].Visible) continue;
                for (int col = step > 0 ? 0 : s.ColumnCount - 1; col >= 0 && col < s.ColumnCount; col += step)
                {
                    if (!s.columns[col].Visible) continue;
                    int rr = row, cc = col; Anchor(s.DataArea, ref rr, ref cc);
                    if (rr != row || cc != col) continue;
                    if (!(s.DataArea.Get(row, col, false)?.TabStop ?? true)) continue;
                    return Tuple.Create(row, col);
                }
            }
            return Tuple.Create(r, c);
        }

        /// <summary>Moves the active cell as the user does: LeaveCell (cancellable), then EnterCell.</summary>
        private bool MoveActive(int row, int col)
        {
            var s = ActiveSheet; if (s == null) return false;
            if (row == s.activeRow && col == s.activeColumn) { if (editing) EndEdit(true); return true; }
            if (editing && !EndEdit(true)) return false;
            var le = new LeaveCellEventArgs(view, s.activeRow, s.activeColumn, row, col);
            LeaveCell?.Invoke(this, le);
            if (le.Cancel || ActiveSheet != s) return false;
            s.activeRow = row; s.activeColumn = col;
            ShowCell(row, col, VerticalPosition.Nearest, HorizontalPosition.Nearest);
            Invalidate();
            EnterCell?.Invoke(this, new EnterCellEventArgs(view, row, col));
            return true;
        }

        // ------------------------------------------------------------ editing
        private object editOldValue;

        private void StartEdit(string initial)
        {
            var s = ActiveSheet; if (s == null || s.RowCount == 0 || s.ColumnCount == 0 || editing) return;
            int r = s.activeRow, c = s.activeColumn;
            if (!IsCellMode(s) || !s.CanEdit(r, c)) return;
            var type = s.DataArea.FormatterAt(r, c);
            if (!type.IsTextEditable) return;
            ShowCell(r, c, VerticalPosition.Nearest, HorizontalPosition.Nearest);
            editing = true; editRow = r; editColumn = c;
            editOldValue = s.DataArea.GetValue(r, c);
            editor.Font = s.DataArea.FontAt(r, c) ?? Font;
            var back = s.DataArea.BackColorAt(r, c);
            editor.BackColor = back.IsEmpty ? SystemColors.Window : back;
            var fore = s.DataArea.ForeColorAt(r, c);
            editor.ForeColor = fore.IsEmpty ? SystemColors.WindowText : fore;
            editor.Multiline = type.MultilineForEditor;
            editor.MaxLength = type.MaxLengthForEditor > 0 ? type.MaxLengthForEditor : 32767;
            editor.CharacterCasing = type.CasingForEditor;
            var ha = s.DataArea.HAlignAt(r, c);
            editor.TextAlign = ha == CellHorizontalAlignment.Right ? HorizontalAlignment.Right : ha == CellHorizontalAlignment.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left;
            editor.SetText(initial ?? EditText(type, editOldValue));
            PlaceEditor();
            editor.Visible = true;
            editor.Focus();
            if (initial != null) editor.SelectionStart = editor.Text.Length; else editor.SelectAll();
            EditModeOn?.Invoke(this, EventArgs.Empty);
        }

        private static string EditText(BaseCellType type, object value)
        {
            if (type is NumberCellType nt)
            {
                var n = NumberCellType.ToNumber(value);
                if (n == null) return value?.ToString() ?? "";
                return Math.Round(n.Value, Math.Max(0, nt.DecimalPlaces), MidpointRounding.AwayFromZero).ToString("0." + new string('#', Math.Max(0, nt.DecimalPlaces)), CultureInfo.InvariantCulture);
            }
            return type.Format(value);
        }

        private void PlaceEditor()
        {
            if (!editing) return;
            var rect = GetCellRectangle(0, 0, editRow, editColumn);
            if (rect.IsEmpty) { editor.Bounds = new Rectangle(-1000, -1000, 10, 10); return; }
            editor.Bounds = Rectangle.Inflate(rect, -2, -2);
        }

        internal void EditorTextChanged()
        {
            if (editing) EditChange?.Invoke(this, new EditorNotifyEventArgs(view, editor, editRow, editColumn));
        }

        /// <summary>Ends editing; with commit the typed text becomes the value (raising Change) when the cell type accepts it.</summary>
        internal bool EndEdit(bool commit)
        {
            if (!editing) return true;
            var s = ActiveSheet;
            editing = false;
            bool changed = false;
            if (commit && s != null && editRow < s.RowCount && editColumn < s.ColumnCount)
            {
                var type = s.DataArea.FormatterAt(editRow, editColumn);
                if (type.TryParse(editor.Text, out var v))
                {
                    if (!Equals(v, editOldValue) && !(v == null && editOldValue == null))
                    {
                        s.DataArea.SetValue(editRow, editColumn, v);
                        changed = true;
                    }
                }
            }
            bool hadFocus = editor.Focused;
            editor.Visible = false;
            if (hadFocus && CanFocus) Focus();
            Invalidate();
            EditModeOff?.Invoke(this, EventArgs.Empty);
            if (changed) Change?.Invoke(this, new ChangeEventArgs(view, editRow, editColumn));
            return true;
        }

        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Invalidate(); }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }

        /// <summary>The text box over the cell being edited.</summary>
        private sealed class CellEditor : TextBox
        {
            private readonly FpSpread owner;
            private bool settingText;
            public CellEditor(FpSpread owner) { this.owner = owner; }
            public void SetText(string t) { settingText = true; Text = t; settingText = false; }
            protected override bool IsInputKey(Keys keyData) => owner.EditorWantsKey(keyData) || base.IsInputKey(keyData);
            protected override void OnKeyDown(KeyEventArgs e)
            {
                if (owner.EditorKeyDown(e)) { e.Handled = true; e.SuppressKeyPress = true; return; }
                base.OnKeyDown(e);
            }
            protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); if (!settingText) owner.EditorTextChanged(); }
            protected override void OnLeave(EventArgs e) { base.OnLeave(e); owner.EndEdit(true); }
        }
    }
}
