// Stand-in for FarPoint Spread for WinForms (MiteRio): the sheet (SheetView) with its rows, columns, cells,
// header and footer areas, spans, selections, sorting, data binding and the document models.
// Written from the callers in this tree.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using FarPoint.Win;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    // ------------------------------------------------------------------ storage

    /// <summary>What one cell holds.</summary>
    [Serializable]
    internal sealed class CellData
    {
        public object Value;
        public object Tag;
        public string Note;
        public string StyleName;
        public int RowSpan = 1, ColumnSpan = 1;
        public Border Border;
        public NoteStyle NoteStyle;
        public IFormatProvider ParseFormatInfo;
        public string ParseFormatString;
        public bool? TabStop;
        public StyleInfo Style;
        public VisualStyles VisualStyles;

        public StyleInfo GetStyle() => Style ?? (Style = new StyleInfo());
        public CellData Clone()
        {
            var c = (CellData)MemberwiseClone();
            if (Style != null) c.Style = CloneStyle(Style);
            return c;
        }
        internal static StyleInfo CloneStyle(StyleInfo s)
        {
            var n = new StyleInfo();
            n.backColor = s.backColor; n.foreColor = s.foreColor; n.locked = s.locked; n.font = s.font; n.cellType = s.cellType;
            n.hAlign = s.hAlign; n.vAlign = s.vAlign; n.Parent = s.Parent; n.Renderer = s.Renderer; n.backgroundImage = s.backgroundImage;
            n.VisualStyles = s.VisualStyles; n.NoteIndicatorColor = s.NoteIndicatorColor;
            return n;
        }
    }

    /// <summary>One row: its size and flags, its data cells and its row-header cells.</summary>
    [Serializable]
    internal sealed class RowInfo
    {
        public int Height = -1;              // -1: the default height
        public bool Visible = true;
        public bool? Resizable;
        public StyleInfo Style;              // style of the row in the data area
        public StyleInfo HeaderStyle;        // style of the row in the row header
        public Dictionary<int, CellData> Cells;
        public Dictionary<int, CellData> HeaderCells;
        [NonSerialized] public object BoundItem;
    }

    /// <summary>One column: its size and flags, its column-header and footer cells.</summary>
    [Serializable]
    internal sealed class ColumnInfo
    {
        public int Width = -1;               // -1: the default width
        public bool Visible = true;
        public bool? Resizable;
        public bool AllowAutoSort;
        public string DataField;
        public StyleInfo Style;              // style of the column in the data area
        public StyleInfo HeaderStyle;        // style of the column in the column header
        public StyleInfo FooterStyle;        // style of the column in the footer
        public Dictionary<int, CellData> HeaderCells;
        public Dictionary<int, CellData> FooterCells;
        public MergePolicy Merge;
        public bool? SortAscending;
    }

    // ------------------------------------------------------------------ areas

    /// <summary>
    /// A rectangular part of a sheet (data, column header, row header, footer) seen as rows x columns of cells.
    /// Cells, rows and columns of the public API are views onto an area.
    /// </summary>
    internal abstract class SheetArea
    {
        internal readonly SheetView S;
        protected SheetArea(SheetView s) { S = s; }

        public abstract List<RowInfo> RowList { get; }
        public abstract List<ColumnInfo> ColumnList { get; }
        public int RowCount => RowList.Count;
        public int ColumnCount => ColumnList.Count;
        public abstract RowInfo DefaultRow { get; }
        public abstract ColumnInfo DefaultColumn { get; }
        public abstract StyleInfo DefaultStyle { get; }
        public abstract Dictionary<int, CellData> CellMap(int row, int col, bool create, out int key);
        public abstract StyleInfo RowStyle(RowInfo r, bool create);
        public abstract StyleInfo ColumnStyle(ColumnInfo c, bool create);
        public virtual bool IsData => false;
        public virtual bool IsHeader => true;

        public CellData Get(int row, int col, bool create)
        {
            if (row < 0 || col < 0 || row >= RowCount || col >= ColumnCount) return null;
            var map = CellMap(row, col, create, out int key);
            if (map == null) return null;
            if (map.TryGetValue(key, out var cd)) return cd;
            if (!create) return null;
            cd = new CellData();
            map[key] = cd;
            return cd;
        }

        public virtual object GetValue(int row, int col) => Get(row, col, false)?.Value;
        public virtual void SetValue(int row, int col, object value)
        {
            var cd = Get(row, col, value != null);
            if (cd != null) cd.Value = value is DBNull ? null : value;
        }

        public void SetRowCount(int n)
        {
            n = Math.Max(0, n);
            var l = RowList;
            if (n < l.Count) l.RemoveRange(n, l.Count - n);
            while (l.Count < n) l.Add(new RowInfo());
            S.Changed(true);
        }
        public void SetColumnCount(int n)
        {
            n = Math.Max(0, n);
            var l = ColumnList;
            if (n < l.Count) l.RemoveRange(n, l.Count - n);
            while (l.Count < n) l.Add(new ColumnInfo());
            S.Changed(true);
        }

        /// <summary>A style value for a cell: the cell, its named style, the row, the column, the area default.</summary>
        public T Resolve<T>(int row, int col, Func<StyleInfo, T?> pick) where T : struct
        {
            foreach (var st in StyleChain(row, col))
            {
                var v = pick(st);
                if (v.HasValue) return v.Value;
            }
            return default(T);
        }
        public T ResolveRef<T>(int row, int col, Func<StyleInfo, T> pick) where T : class
        {
            foreach (var st in StyleChain(row, col))
            {
                var v = pick(st);
                if (v != null) return v;
            }
            return null;
        }

        internal IEnumerable<StyleInfo> StyleChain(int row, int col)
        {
            var cd = Get(row, col, false);
            if (cd != null)
            {
                if (cd.Style != null) yield return cd.Style;
                foreach (var n in S.NamedChain(cd.StyleName)) yield return n;
            }
            if (row >= 0 && row < RowCount)
            {
                var rs = RowStyle(RowList[row], false);
                if (rs != null) { yield return rs; foreach (var n in S.NamedChain(rs.Parent)) yield return n; }
            }
            var drs = RowStyle(DefaultRow, false);
            if (drs != null) yield return drs;
            if (col >= 0 && col < ColumnCount)
            {
                var cs = ColumnStyle(ColumnList[col], false);
                if (cs != null) { yield return cs; foreach (var n in S.NamedChain(cs.Parent)) yield return n; }
            }
            var dcs = ColumnStyle(DefaultColumn, false);
            if (dcs != null) yield return dcs;
            var d = DefaultStyle;
            if (d != null) { yield return d; foreach (var n in S.NamedChain(d.Parent)) yield return n; }
        }

        public ICellType CellTypeAt(int row, int col) => ResolveRef(row, col, s => s.EffectiveCellType);
        public BaseCellType FormatterAt(int row, int col) => CellTypeAt(row, col) as BaseCellType ?? GeneralType;
        internal static readonly GeneralCellType GeneralType = new GeneralCellType();

        public string GetText(int row, int col)
        {
            var v = GetValue(row, col);
            return FormatterAt(row, col).Format(v);
        }
        public void SetText(int row, int col, string text)
        {
            var t = FormatterAt(row, col);
            if (t.TryParse(text, out var v)) SetValue(row, col, v);
            else SetValue(row, col, string.IsNullOrEmpty(text) ? null : text);
        }

        public bool LockedAt(int row, int col) => Resolve<bool>(row, col, s => s.locked);
        public Color BackColorAt(int row, int col) => Resolve<Color>(row, col, s => s.backColor.IsEmpty ? (Color?)null : s.backColor);
        public Color ForeColorAt(int row, int col) => Resolve<Color>(row, col, s => s.foreColor.IsEmpty ? (Color?)null : s.foreColor);
        public Font FontAt(int row, int col) => ResolveRef(row, col, s => s.font);
        public FarPoint.Win.Picture ImageAt(int row, int col) => ResolveRef(row, col, s => s.backgroundImage);
        public CellHorizontalAlignment HAlignAt(int row, int col)
        {
            var a = Resolve<CellHorizontalAlignment>(row, col, s => s.hAlign == CellHorizontalAlignment.General ? (CellHorizontalAlignment?)null : s.hAlign);
            return a == CellHorizontalAlignment.General ? FormatterAt(row, col).DefaultAlignment : a;
        }
        public CellVerticalAlignment VAlignAt(int row, int col)
        {
            var a = Resolve<CellVerticalAlignment>(row, col, s => s.vAlign == CellVerticalAlignment.General || s.vAlign == CellVerticalAlignment.NotSet ? (CellVerticalAlignment?)null : s.vAlign);
            return a == CellVerticalAlignment.General ? CellVerticalAlignment.Center : a;
        }

        public int RowHeight(int r) { var h = r >= 0 && r < RowCount ? RowList[r].Height : -1; return h >= 0 ? h : DefaultRowHeight; }
        public int ColumnWidth(int c) { var w = c >= 0 && c < ColumnCount ? ColumnList[c].Width : -1; return w >= 0 ? w : DefaultColumnWidth; }
        public int DefaultRowHeight => DefaultRow.Height >= 0 ? DefaultRow.Height : 20;
        public int DefaultColumnWidth => DefaultColumn.Width >= 0 ? DefaultColumn.Width : (this is RowHeaderArea ? 35 : 60);
        public bool RowVisible(int r) => r >= 0 && r < RowCount && RowList[r].Visible;
        public bool ColumnVisible(int c) => c >= 0 && c < ColumnCount && ColumnList[c].Visible;
    }

    internal sealed class DataArea : SheetArea
    {
        public DataArea(SheetView s) : base(s) { }
        public override List<RowInfo> RowList => S.rows;
        public override List<ColumnInfo> ColumnList => S.columns;
        public override RowInfo DefaultRow => S.defaultRow;
        public override ColumnInfo DefaultColumn => S.defaultColumn;
        public override StyleInfo DefaultStyle => S.defaultStyle;
        public override bool IsData => true;
        public override bool IsHeader => false;
        public override Dictionary<int, CellData> CellMap(int row, int col, bool create, out int key)
        {
            key = col;
            var r = S.rows[row];
            if (r.Cells == null && create) r.Cells = new Dictionary<int, CellData>();
            return r.Cells;
        }
        public override StyleInfo RowStyle(RowInfo r, bool create) => r.Style ?? (create ? r.Style = new StyleInfo() : null);
        public override StyleInfo ColumnStyle(ColumnInfo c, bool create) => c.Style ?? (create ? c.Style = new StyleInfo() : null);

        public override object GetValue(int row, int col)
        {
            if (row < 0 || col < 0 || row >= RowCount || col >= ColumnCount) return null;
            var item = S.rows[row].BoundItem;
            var field = S.columns[col].DataField;
            if (item != null && !string.IsNullOrEmpty(field))
            {
                var pd = S.FindProperty(item, field);
                if (pd != null)
                {
                    var v = pd.GetValue(item);
                    return v is DBNull ? null : v;
                }
            }
            return base.GetValue(row, col);
        }
        public override void SetValue(int row, int col, object value)
        {
            if (row < 0 || col < 0 || row >= RowCount || col >= ColumnCount) return;
            var item = S.rows[row].BoundItem;
            var field = S.columns[col].DataField;
            if (item != null && !string.IsNullOrEmpty(field))
            {
                var pd = S.FindProperty(item, field);
                if (pd != null && !pd.IsReadOnly)
                {
                    object v = value ?? DBNull.Value;
                    try
                    {
                        var t = Nullable.GetUnderlyingType(pd.PropertyType) ?? pd.PropertyType;
                        if (value != null && t != typeof(object) && !t.IsInstanceOfType(value))
                            v = value is string s && s.Length == 0 ? (object)DBNull.Value : Convert.ChangeType(value, t, CultureInfo.InvariantCulture);
                        pd.SetValue(item, v);
                    }
                    catch (Exception) { pd.SetValue(item, value?.ToString() ?? (object)DBNull.Value); }
                    return;
                }
            }
            base.SetValue(row, col, value);
        }
    }

    internal sealed class ColumnHeaderArea : SheetArea
    {
        public ColumnHeaderArea(SheetView s) : base(s) { }
        public override List<RowInfo> RowList => S.headerRows;
        public override List<ColumnInfo> ColumnList => S.columns;
        public override RowInfo DefaultRow => S.headerDefaultRow;
        public override ColumnInfo DefaultColumn => S.defaultColumn;
        public override StyleInfo DefaultStyle => S.columnHeaderStyle;
        public override Dictionary<int, CellData> CellMap(int row, int col, bool create, out int key)
        {
            key = row;
            var c = S.columns[col];
            if (c.HeaderCells == null && create) c.HeaderCells = new Dictionary<int, CellData>();
            return c.HeaderCells;
        }
        public override StyleInfo RowStyle(RowInfo r, bool create) => r.Style ?? (create ? r.Style = new StyleInfo() : null);
        public override StyleInfo ColumnStyle(ColumnInfo c, bool create) => c.HeaderStyle ?? (create ? c.HeaderStyle = new StyleInfo() : null);
    }

    internal sealed class RowHeaderArea : SheetArea
    {
        public RowHeaderArea(SheetView s) : base(s) { }
        public override List<RowInfo> RowList => S.rows;
        public override List<ColumnInfo> ColumnList => S.headerColumns;
        public override RowInfo DefaultRow => S.defaultRow;
        public override ColumnInfo DefaultColumn => S.headerDefaultColumn;
        public override StyleInfo DefaultStyle => S.rowHeaderStyle;
        public override Dictionary<int, CellData> CellMap(int row, int col, bool create, out int key)
        {
            key = col;
            var r = S.rows[row];
            if (r.HeaderCells == null && create) r.HeaderCells = new Dictionary<int, CellData>();
            return r.HeaderCells;
        }
        public override StyleInfo RowStyle(RowInfo r, bool create) => r.HeaderStyle ?? (create ? r.HeaderStyle = new StyleInfo() : null);
        public override StyleInfo ColumnStyle(ColumnInfo c, bool create) => c.Style ?? (create ? c.Style = new StyleInfo() : null);
    }

    internal sealed class FooterArea : SheetArea
    {
        public FooterArea(SheetView s) : base(s) { }
        public override List<RowInfo> RowList => S.footerRows;
        public override List<ColumnInfo> ColumnList => S.columns;
        public override RowInfo DefaultRow => S.footerDefaultRow;
        public override ColumnInfo DefaultColumn => S.defaultColumn;
        public override StyleInfo DefaultStyle => S.columnFooterStyle;
        public override Dictionary<int, CellData> CellMap(int row, int col, bool create, out int key)
        {
            key = row;
            var c = S.columns[col];
            if (c.FooterCells == null && create) c.FooterCells = new Dictionary<int, CellData>();
            return c.FooterCells;
        }
        public override StyleInfo RowStyle(RowInfo r, bool create) => r.Style ?? (create ? r.Style = new StyleInfo() : null);
        public override StyleInfo ColumnStyle(ColumnInfo c, bool create) => c.FooterStyle ?? (create ? c.FooterStyle = new StyleInfo() : null);
    }

    // ------------------------------------------------------------------ header objects

    /// <summary>The column header area of a sheet.</summary>
    public class ColumnHeader
    {
        internal readonly SheetView S;
        internal ColumnHeader(SheetView s) { S = s; }
        public Cells Cells => new Cells(S.ColumnHeaderArea);
        public Rows Rows => new Rows(S.ColumnHeaderArea);
        public Columns Columns => new Columns(S.ColumnHeaderArea);
        public StyleInfo DefaultStyle { get { return S.columnHeaderStyle; } set { S.columnHeaderStyle = value ?? new StyleInfo(); S.Changed(false); } }
        public int RowCount { get { return S.headerRows.Count; } set { S.ColumnHeaderArea.SetRowCount(value); } }
        public bool Visible { get { return S.columnHeaderVisible; } set { S.columnHeaderVisible = value; S.Changed(true); } }
        public HeaderAutoText AutoText { get { return S.columnAutoText; } set { S.columnAutoText = value; S.Changed(false); } }
        public int AutoTextIndex { get { return S.columnAutoTextIndex; } set { S.columnAutoTextIndex = value; } }
        public GridLine HorizontalGridLine { get; set; }
        public GridLine VerticalGridLine { get; set; }
    }

    /// <summary>The row header area of a sheet.</summary>
    public class RowHeader
    {
        internal readonly SheetView S;
        internal RowHeader(SheetView s) { S = s; }
        public Cells Cells => new Cells(S.RowHeaderArea);
        public Rows Rows => new Rows(S.RowHeaderArea);
        public Columns Columns => new Columns(S.RowHeaderArea);
        public StyleInfo DefaultStyle { get { return S.rowHeaderStyle; } set { S.rowHeaderStyle = value ?? new StyleInfo(); S.Changed(false); } }
        public int ColumnCount { get { return S.headerColumns.Count; } set { S.RowHeaderArea.SetColumnCount(value); } }
        public bool Visible { get { return S.rowHeaderVisible; } set { S.rowHeaderVisible = value; S.Changed(true); } }
        public HeaderAutoText AutoText { get { return S.rowAutoText; } set { S.rowAutoText = value; S.Changed(false); } }
        public GridLine HorizontalGridLine { get; set; }
        public GridLine VerticalGridLine { get; set; }
    }

    /// <summary>The footer area under the columns (not shown unless made visible).</summary>
    public class ColumnFooter
    {
        internal readonly SheetView S;
        internal ColumnFooter(SheetView s) { S = s; }
        public Cells Cells => new Cells(S.FooterArea);
        public Rows Rows => new Rows(S.FooterArea);
        public Columns Columns => new Columns(S.FooterArea);
        public StyleInfo DefaultStyle { get { return S.columnFooterStyle; } set { S.columnFooterStyle = value ?? new StyleInfo(); } }
        public int RowCount { get { return S.footerRows.Count; } set { S.FooterArea.SetRowCount(value); } }
        public bool Visible { get { return S.footerVisible; } set { S.footerVisible = value; S.Changed(true); } }
        public GridLine HorizontalGridLine { get; set; }
        public GridLine VerticalGridLine { get; set; }
    }

    /// <summary>Filter bar settings (kept; the stand-in shows no filter bar).</summary>
    [Serializable]
    public class FilterBar
    {
        internal FilterBar() { }
        public StyleInfo DefaultStyle { get; set; } = new StyleInfo();
        public GridLine HorizontalGridLine { get; set; }
        public GridLine VerticalGridLine { get; set; }
    }

    /// <summary>The corner above the row header.</summary>
    public class SheetCorner
    {
        internal readonly SheetView S;
        internal SheetCorner(SheetView s) { S = s; }
        public StyleInfo DefaultStyle { get { return S.sheetCornerStyle; } set { S.sheetCornerStyle = value ?? new StyleInfo(); } }
    }

    /// <summary>How rows are ordered by SortRange: a column (or row) index and the direction.</summary>
    [Serializable]
    public class SortInfo
    {
        public SortInfo(int index, bool ascending) { Index = index; Ascending = ascending; }
        public SortInfo(int index, bool ascending, IComparer comparer) : this(index, ascending) { Comparer = comparer; }
        public int Index { get; set; }
        public bool Ascending { get; set; }
        public IComparer Comparer { get; set; }
    }

    /// <summary>The spread control's view passed with events.</summary>
    public class SpreadView
    {
        internal SpreadView(FpSpread owner) { Owner = owner; }
        public FpSpread Owner { get; }
        public SheetView Sheet => Owner?.ActiveSheet;
    }

    // ------------------------------------------------------------------ the sheet

    /// <summary>
    /// One sheet of a spread: rows x columns of cells with values and styles, header areas, spans, frozen
    /// rows/columns, selections and an optional data source. The whole sheet can be copied through Serializer.
    /// </summary>
    [Serializable]
    public partial class SheetView : ISupportInitialize, ISerializeSupport
    {
        internal List<RowInfo> rows = new List<RowInfo>();
        internal List<ColumnInfo> columns = new List<ColumnInfo>();
        internal List<RowInfo> headerRows = new List<RowInfo> { new RowInfo() };
        internal List<ColumnInfo> headerColumns = new List<ColumnInfo> { new ColumnInfo() };
        internal List<RowInfo> footerRows = new List<RowInfo> { new RowInfo() };
        internal RowInfo defaultRow = new RowInfo(), headerDefaultRow = new RowInfo(), footerDefaultRow = new RowInfo();
        internal ColumnInfo defaultColumn = new ColumnInfo(), headerDefaultColumn = new ColumnInfo();
        internal StyleInfo defaultStyle = new StyleInfo(), columnHeaderStyle = new StyleInfo(), rowHeaderStyle = new StyleInfo(),
            columnFooterStyle = new StyleInfo(), sheetCornerStyle = new StyleInfo(), filterBarHeaderStyle = new StyleInfo(),
            columnFooterSheetCornerStyle = new StyleInfo();
        internal bool columnHeaderVisible = true, rowHeaderVisible = true, footerVisible;
        internal HeaderAutoText columnAutoText = HeaderAutoText.Letters, rowAutoText = HeaderAutoText.Numbers;
        internal int columnAutoTextIndex = -1;
        internal NamedStyleCollection namedStyles;
        internal int activeRow, activeColumn;
        internal List<CellRange> selections = new List<CellRange>();
        internal int topRow, leftColumn;
        internal int spanVersion;
        internal FilterBar filterBar = new FilterBar();

        [NonSerialized] internal FpSpread owner;
        [NonSerialized] private object dataSource;
        [NonSerialized] private IList boundList;
        [NonSerialized] private PropertyDescriptorCollection boundProps;
        [NonSerialized] private DataArea dataArea;
        [NonSerialized] private ColumnHeaderArea columnHeaderArea;
        [NonSerialized] private RowHeaderArea rowHeaderArea;
        [NonSerialized] private FooterArea footerArea;
        [NonSerialized] private bool initializing;

        public SheetView() { RowCount = 500; ColumnCount = 26; }
        public SheetView(string name) : this() { SheetName = name; }

        internal DataArea DataArea => dataArea ?? (dataArea = new DataArea(this));
        internal ColumnHeaderArea ColumnHeaderArea => columnHeaderArea ?? (columnHeaderArea = new ColumnHeaderArea(this));
        internal RowHeaderArea RowHeaderArea => rowHeaderArea ?? (rowHeaderArea = new RowHeaderArea(this));
        internal FooterArea FooterArea => footerArea ?? (footerArea = new FooterArea(this));

        /// <summary>Redraws the owning control; structural changes also drop span caches.</summary>
        internal void Changed(bool structure)
        {
            if (structure) spanVersion++;
            if (!initializing) owner?.SheetChanged(this, structure);
        }

        /// <summary>The named style and its parents, looked up in the sheet's and then the spread's collection.</summary>
        internal IEnumerable<StyleInfo> NamedChain(string name)
        {
            int guard = 0;
            while (!string.IsNullOrEmpty(name) && guard++ < 8)
            {
                var ns = namedStyles?.Find(name) ?? owner?.NamedStylesInternal?.Find(name);
                if (ns == null) yield break;
                yield return ns;
                name = ns.Parent;
            }
        }

        // ---- areas and collections
        public Cells Cells => new Cells(DataArea);
        public Columns Columns => new Columns(DataArea);
        public Rows Rows => new Rows(DataArea);
        public ColumnHeader ColumnHeader => new ColumnHeader(this);
        public RowHeader RowHeader => new RowHeader(this);
        public ColumnFooter ColumnFooter => new ColumnFooter(this);
        public FilterBar FilterBar => filterBar;
        public SheetCorner SheetCorner => new SheetCorner(this);
        public NamedStyleCollection NamedStyles
        {
            get { return namedStyles ?? owner?.NamedStylesInternal ?? (namedStyles = new NamedStyleCollection()); }
            set { namedStyles = value; Changed(false); }
        }

        public int RowCount { get { return rows.Count; } set { DataArea.SetRowCount(value); ClampActive(); } }
        public int ColumnCount { get { return columns.Count; } set { DataArea.SetColumnCount(value); ClampActive(); } }

        // ---- styles
        public StyleInfo DefaultStyle { get { return defaultStyle; } set { defaultStyle = value ?? new StyleInfo(); Changed(false); } }
        public StyleInfo SheetCornerStyle { get { return sheetCornerStyle; } set { sheetCornerStyle = value ?? new StyleInfo(); } }
        public StyleInfo FilterBarHeaderStyle { get { return filterBarHeaderStyle; } set { filterBarHeaderStyle = value ?? new StyleInfo(); } }
        public StyleInfo ColumnFooterSheetCornerStyle { get { return columnFooterSheetCornerStyle; } set { columnFooterSheetCornerStyle = value ?? new StyleInfo(); } }
        public GridLine HorizontalGridLine { get; set; } = new GridLine(GridLineType.Flat, Color.FromArgb(208, 215, 229));
        public GridLine VerticalGridLine { get; set; } = new GridLine(GridLineType.Flat, Color.FromArgb(208, 215, 229));
        public GridLine SheetCornerHorizontalGridLine { get; set; }
        public GridLine SheetCornerVerticalGridLine { get; set; }
        public GridLine ColumnFooterSheetCornerHorizontalGridLine { get; set; }
        public GridLine ColumnFooterSheetCornerVerticalGridLine { get; set; }
        public GridLine FilterBarHeaderHorizontalGridLine { get; set; }
        public GridLine FilterBarHeaderVerticalGridLine { get; set; }
        public Color GrayAreaBackColor { get; set; } = SystemColors.ControlDark;
        public Color SelectionBackColor { get; set; } = Color.Empty;
        public Color SelectionForeColor { get; set; } = Color.Empty;
        public VisualStyles VisualStyles { get; set; }
        private SheetSkin skin;
        public SheetSkin ActiveSkin
        {
            get { return skin; }
            set
            {
                skin = value;
                if (value == null) return;
                GrayAreaBackColor = value.GrayAreaBackColor;
                if (!value.CellBackColor.IsEmpty) defaultStyle.BackColor = value.CellBackColor;
                if (!value.CellForeColor.IsEmpty) defaultStyle.ForeColor = value.CellForeColor;
                var gl = new GridLine(GridLineType.Flat, value.GridLineColor);
                HorizontalGridLine = (value.GridLines & GridLines.Horizontal) != 0 ? gl : new GridLine(GridLineType.None);
                VerticalGridLine = (value.GridLines & GridLines.Vertical) != 0 ? gl : new GridLine(GridLineType.None);
                foreach (var st in new[] { columnHeaderStyle, rowHeaderStyle, sheetCornerStyle })
                {
                    if (!value.HeaderBackColor.IsEmpty) st.BackColor = value.HeaderBackColor;
                    if (!value.HeaderForeColor.IsEmpty) st.ForeColor = value.HeaderForeColor;
                }
                if (!value.SelectionBackColor.IsEmpty) SelectionBackColor = value.SelectionBackColor;
                if (!value.SelectionForeColor.IsEmpty) SelectionForeColor = value.SelectionForeColor;
                Changed(false);
            }
        }

        // ---- behaviour settings
        public string SheetName { get; set; } = "Sheet1";
        public ReferenceStyle ReferenceStyle { get; set; } = ReferenceStyle.A1;
        private OperationMode operationMode = OperationMode.Normal;
        public OperationMode OperationMode { get { return operationMode; } set { operationMode = value; Changed(false); } }
        private int frozenColumns, frozenRows, frozenTrailingRows;
        public int FrozenColumnCount { get { return frozenColumns; } set { frozenColumns = Math.Max(0, value); Changed(true); } }
        public int FrozenRowCount { get { return frozenRows; } set { frozenRows = Math.Max(0, value); Changed(true); } }
        public int FrozenTrailingRowCount { get { return frozenTrailingRows; } set { frozenTrailingRows = Math.Max(0, value); Changed(true); } }
        public bool Protect { get; set; } = true;
        private bool visible = true;
        public bool Visible { get { return visible; } set { visible = value; Changed(true); } }
        public bool AllowNoteEdit { get; set; }
        public bool AutoGenerateColumns { get; set; } = true;
        public bool DataAutoCellTypes { get; set; } = true;
        public bool DataAutoSizeColumns { get; set; } = true;
        public SelectionPolicy SelectionPolicy { get; set; } = SelectionPolicy.MultiRange;
        public SelectionUnit SelectionUnit { get; set; } = SelectionUnit.Cell;

        /// <summary>Whether the user may type into the cell: not locked (when the sheet is protected) and the mode allows it.</summary>
        internal bool CanEdit(int row, int col)
        {
            if (operationMode == OperationMode.ReadOnly || operationMode == OperationMode.SingleSelect ||
                operationMode == OperationMode.MultiSelect || operationMode == OperationMode.ExtendedSelect) return false;
            return !(Protect && DataArea.LockedAt(row, col));
        }

        public void Reset()
        {
            var keepOwner = owner;
            if (dataSource != null) Bind(null);
            var fresh = new SheetView();
            CopyFieldsFrom(fresh);
            owner = keepOwner;
            Changed(true);
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Changed(true); }

        // ---- active cell and selection
        /// <summary>Row of the active cell; -1 while the sheet has no rows.</summary>
        public int ActiveRowIndex { get { return RowCount == 0 ? -1 : activeRow; } set { SetActiveCell(value, activeColumn); } }
        /// <summary>Column of the active cell; -1 while the sheet has no columns.</summary>
        public int ActiveColumnIndex { get { return ColumnCount == 0 ? -1 : activeColumn; } set { SetActiveCell(activeRow, value); } }
        public Cell ActiveCell => RowCount == 0 || ColumnCount == 0 ? null : new Cell(DataArea, activeRow, activeColumn);

        public void SetActiveCell(int row, int column) => SetActiveCell(row, column, true);
        public void SetActiveCell(int row, int column, bool clearSelection)
        {
            activeRow = Math.Max(0, Math.Min(row, Math.Max(0, RowCount - 1)));
            activeColumn = Math.Max(0, Math.Min(column, Math.Max(0, ColumnCount - 1)));
            if (clearSelection) selections.Clear();
            owner?.ActiveCellMovedByCode(this);
            Changed(false);
        }
        private void ClampActive()
        {
            if (activeRow >= RowCount) activeRow = Math.Max(0, RowCount - 1);
            if (activeColumn >= ColumnCount) activeColumn = Math.Max(0, ColumnCount - 1);
        }

        public int SelectionCount => selections.Count;
        public CellRange GetSelection(int index) => index >= 0 && index < selections.Count ? selections[index] : null;
        public CellRange[] GetSelections() => selections.ToArray();
        public void AddSelection(int row, int column, int rowCount, int columnCount)
        {
            if (SelectionPolicy == SelectionPolicy.Single || (SelectionPolicy == SelectionPolicy.Range)) selections.Clear();
            var added = new CellRange(row, column, rowCount, columnCount);
            // the selections are kept with minimal overlap: a range inside another is not kept twice
            if (selections.Exists(r => RangeContains(r, added))) { Changed(false); return; }
            selections.RemoveAll(r => RangeContains(added, r));
            selections.Add(added);
            Changed(false);
        }
        public void RemoveSelection(int row, int column, int rowCount, int columnCount)
        {
            var removed = new CellRange(row, column, rowCount, columnCount);
            selections.RemoveAll(r => RangeContains(removed, r));
            Changed(false);
        }
        // row/column -1 stands for all rows/columns
        static bool RangeContains(CellRange outer, CellRange inner)
        {
            bool rows = outer.Row < 0 || (inner.Row >= 0 && inner.Row >= outer.Row && inner.Row + inner.RowCount <= outer.Row + outer.RowCount);
            bool cols = outer.Column < 0 || (inner.Column >= 0 && inner.Column >= outer.Column && inner.Column + inner.ColumnCount <= outer.Column + outer.ColumnCount);
            return rows && cols;
        }
        public void ClearSelection() { selections.Clear(); Changed(false); }
        internal bool IsSelected(int row, int col)
        {
            foreach (var r in selections)
            {
                bool inRows = r.Row < 0 || (row >= r.Row && row < r.Row + r.RowCount);
                bool inCols = r.Column < 0 || (col >= r.Column && col < r.Column + r.ColumnCount);
                if (inRows && inCols) return true;
            }
            return false;
        }

        // ---- values
        public object GetValue(int row, int column) => DataArea.GetValue(row, column);
        public void SetValue(int row, int column, object value) { DataArea.SetValue(row, column, value); Changed(false); }
        public string GetText(int row, int column) => DataArea.GetText(row, column);
        public void SetText(int row, int column, string text) { DataArea.SetText(row, column, text); Changed(false); }

        // ---- rows and columns
        public void AddRows(int row, int count)
        {
            row = Math.Max(0, Math.Min(row, RowCount));
            for (int i = 0; i < count; i++) rows.Insert(row, new RowInfo());
            if (activeRow >= row && activeRow < RowCount - count && RowCount - count > 0) activeRow += count;
            Changed(true);
        }
        public void RemoveRows(int row, int count)
        {
            if (row < 0 || row >= RowCount || count <= 0) return;
            rows.RemoveRange(row, Math.Min(count, RowCount - row));
            ClampActive();
            Changed(true);
        }
        public void AddColumns(int column, int count)
        {
            column = Math.Max(0, Math.Min(column, ColumnCount));
            for (int i = 0; i < count; i++) columns.Insert(column, new ColumnInfo());
            ShiftCellKeys(column, count);
            Changed(true);
        }
        public void RemoveColumns(int column, int count)
        {
            if (column < 0 || column >= ColumnCount || count <= 0) return;
            count = Math.Min(count, ColumnCount - column);
            foreach (var r in rows) if (r.Cells != null)
                    for (int c = column; c < column + count; c++) r.Cells.Remove(c);
            columns.RemoveRange(column, count);
            ShiftCellKeys(column + count, -count);
            ClampActive();
            Changed(true);
        }
        /// <summary>Data cells are keyed by column index: renumber the keys from <paramref name="from"/> on.</summary>
        private void ShiftCellKeys(int from, int delta)
        {
            foreach (var r in rows)
            {
                if (r.Cells == null || r.Cells.Count == 0) continue;
                var moved = r.Cells.Where(kv => kv.Key >= from).OrderBy(kv => delta > 0 ? -kv.Key : kv.Key).ToList();
                foreach (var kv in moved) r.Cells.Remove(kv.Key);
                foreach (var kv in moved) r.Cells[kv.Key + delta] = kv.Value;
            }
        }

        /// <summary>
        /// moveStyle is ignored in this stub: the whole RowInfo, with its style, height, data cells
        /// and row-header cells, always moves. Spread moves the row's style only when moveStyle is
        /// true.
        /// </summary>
        public void MoveRow(int fromIndex, int toIndex, bool moveStyle)
        {
            if (fromIndex < 0 || fromIndex >= RowCount || toIndex < 0 || toIndex >= RowCount || fromIndex == toIndex) return;
            var r = rows[fromIndex];
            rows.RemoveAt(fromIndex);
            rows.Insert(toIndex, r);
            Changed(true);
        }
        /// <summary>
        /// moveStyle is ignored here as well: the ColumnInfo, with its styles and header and footer
        /// cells, always moves, and the loop below carries the data cells along. Spread moves the
        /// column's style only when moveStyle is true.
        /// </summary>
        public void MoveColumn(int fromIndex, int toIndex, bool moveStyle)
        {
            if (fromIndex < 0 || fromIndex >= ColumnCount || toIndex < 0 || toIndex >= ColumnCount || fromIndex == toIndex) return;
            var c = columns[fromIndex];
            columns.RemoveAt(fromIndex);
            columns.Insert(toIndex, c);
            int lo = Math.Min(fromIndex, toIndex), hi = Math.Max(fromIndex, toIndex);
            foreach (var r in rows)
            {
                if (r.Cells == null) continue;
                var cells = new CellData[hi - lo + 1];
                for (int i = lo; i <= hi; i++) { r.Cells.TryGetValue(i, out cells[i - lo]); r.Cells.Remove(i); }
                var list = cells.ToList();
                var moved = list[fromIndex - lo];
                list.RemoveAt(fromIndex - lo);
                list.Insert(toIndex - lo, moved);
                for (int i = lo; i <= hi; i++) if (list[i - lo] != null) r.Cells[i] = list[i - lo];
            }
            Changed(true);
        }

        /// <summary>Exchanges two blocks of cells; -1 as a column (or row) and its count means whole rows (or columns).</summary>
        public void SwapRange(int fromRow, int fromColumn, int toRow, int toColumn, int rowCount, int columnCount, bool swapStyle)
        {
            bool allCols = fromColumn < 0 || columnCount < 0;
            bool allRows = fromRow < 0 || rowCount < 0;
            int r0 = allRows ? 0 : fromRow, r1 = allRows ? 0 : toRow, rc = allRows ? RowCount : rowCount;
            int c0 = allCols ? 0 : fromColumn, c1 = allCols ? 0 : toColumn, cc = allCols ? ColumnCount : columnCount;
            var a = DataArea;
            for (int i = 0; i < rc; i++)
                for (int j = 0; j < cc; j++)
                {
                    int ra = r0 + i, ca = c0 + j, rb = r1 + i, cb = c1 + j;
                    if (ra >= RowCount || rb >= RowCount || ca >= ColumnCount || cb >= ColumnCount) continue;
                    if (swapStyle && rows[ra].BoundItem == null && rows[rb].BoundItem == null)
                    {
                        var da = a.Get(ra, ca, false); var db = a.Get(rb, cb, false);
                        PutCell(ra, ca, db); PutCell(rb, cb, da);
                    }
                    else
                    {
                        var va = a.GetValue(ra, ca); var vb = a.GetValue(rb, cb);
                        a.SetValue(ra, ca, vb); a.SetValue(rb, cb, va);
                    }
                }
            Changed(true);
        }
        private void PutCell(int row, int col, CellData cd)
        {
            var r = rows[row];
            if (cd == null) { r.Cells?.Remove(col); return; }
            if (r.Cells == null) r.Cells = new Dictionary<int, CellData>();
            r.Cells[col] = cd;
        }

        /// <summary>Orders the rows (byRows = True) or columns of a block by the given keys.</summary>
        public void SortRange(int row, int column, int rowCount, int columnCount, bool byRows, params SortInfo[] sortInfo)
        {
            if (sortInfo == null || sortInfo.Length == 0) return;
            // With byRows false this stub leaves the block unchanged, whereas Spread then sorts
            // the block's columns by the keys in sortInfo.
            if (!byRows) return;  // column sorting is not asked for by any caller
            int r0 = Math.Max(0, row), r1 = Math.Min(RowCount, row + rowCount);
            if (r1 - r0 < 2) return;
            int c0 = Math.Max(0, column), c1 = Math.Min(ColumnCount, column + columnCount);
            var a = DataArea;
            var idx = Enumerable.Range(r0, r1 - r0).ToList();
            var cmp = Comparer<int>.Create((x, y) =>
            {
                foreach (var si in sortInfo)
                {
                    object vx = a.GetValue(x, si.Index), vy = a.GetValue(y, si.Index);
                    if (si.Comparer == null && IsBlank(vx) != IsBlank(vy)) return IsBlank(vx) ? 1 : -1;  // blanks last, either way
                    int res = si.Comparer != null ? si.Comparer.Compare(vx, vy) : CompareValues(vx, vy);
                    if (res != 0) return si.Ascending ? res : -res;
                }
                return x.CompareTo(y);
            });
            idx.Sort(cmp);
            if (c0 == 0 && c1 >= ColumnCount)
            {
                var moved = idx.Select(i => rows[i]).ToList();
                for (int i = 0; i < moved.Count; i++) rows[r0 + i] = moved[i];
            }
            else
            {
                var snapshot = idx.Select(i => Enumerable.Range(c0, c1 - c0).Select(c => a.Get(i, c, false)).ToArray()).ToList();
                for (int i = 0; i < snapshot.Count; i++)
                    for (int c = c0; c < c1; c++) PutCell(r0 + i, c, snapshot[i][c - c0]);
            }
            Changed(true);
        }

        /// <summary>Sorts all rows by one column (the column header click of AllowAutoSort columns).</summary>
        internal void AutoSort(int column, bool ascending)
        {
            foreach (var c in columns) c.SortAscending = null;
            if (column >= 0 && column < ColumnCount) columns[column].SortAscending = ascending;
            SortRange(0, 0, RowCount, ColumnCount, true, new[] { new SortInfo(column, ascending) });
        }

        private static bool IsBlank(object v) => v == null || v is DBNull || (v is string s && s.Length == 0);

        internal static int CompareValues(object a, object b)
        {
            bool na = IsBlank(a), nb = IsBlank(b);
            if (na || nb) return na == nb ? 0 : na ? 1 : -1;
            if (a is DateTime da && b is DateTime db) return da.CompareTo(db);
            var xa = NumberCellType.ToNumber(a); var xb = NumberCellType.ToNumber(b);
            bool numA = !(a is string) || xa != null, numB = !(b is string) || xb != null;
            if (xa != null && xb != null && !(a is string && b is string)) return xa.Value.CompareTo(xb.Value);
            if (a is string && b is string && xa != null && xb != null && numA && numB && !((string)a).StartsWith("0") && !((string)b).StartsWith("0"))
                return xa.Value.CompareTo(xb.Value);
            return string.CompareOrdinal(a.ToString(), b.ToString());
        }

        // ---- spans, merges, borders
        public void SetColumnMerge(int column, MergePolicy policy)
        {
            if (column >= 0 && column < ColumnCount) columns[column].Merge = policy;
            else if (column == -1) foreach (var c in columns) c.Merge = policy;
            Changed(true);
        }
        public MergePolicy GetColumnMerge(int column) => column >= 0 && column < ColumnCount ? columns[column].Merge : MergePolicy.None;

        public void SetOutlineBorder(CellRange range, Border border)
        {
            if (range == null) return;
            SetOutlineBorder(range.Row, range.Column, range.RowCount, range.ColumnCount, border);
        }
        public void SetOutlineBorder(int row, int column, int rowCount, int columnCount, Border border)
        {
            var cb = border as ComplexBorder;
            int r1 = row + rowCount - 1, c1 = column + columnCount - 1;
            for (int r = row; r <= r1; r++)
                for (int c = column; c <= c1; c++)
                {
                    var cd = DataArea.Get(r, c, true);
                    if (cd == null) continue;
                    if (cb == null) { cd.Border = border; continue; }
                    var old = cd.Border as ComplexBorder;
                    cd.Border = new ComplexBorder(c == column ? cb.Left : old?.Left, r == row ? cb.Top : old?.Top,
                                                  c == c1 ? cb.Right : old?.Right, r == r1 ? cb.Bottom : old?.Bottom);
                }
            Changed(false);
        }
        /// <summary>Lines between the cells of a block: the border's left side for vertical lines, its top side for horizontal ones.</summary>
        public void SetInsideBorder(CellRange range, Border border)
        {
            if (range == null) return;
            var cb = border as ComplexBorder;
            var vertical = cb?.Left; var horizontal = cb?.Top ?? cb?.Left;
            if (cb != null && cb.Top == null) horizontal = null;
            int r1 = range.Row + range.RowCount - 1, c1 = range.Column + range.ColumnCount - 1;
            for (int r = range.Row; r <= r1; r++)
                for (int c = range.Column; c <= c1; c++)
                {
                    var cd = DataArea.Get(r, c, true);
                    if (cd == null) continue;
                    var old = cd.Border as ComplexBorder;
                    cd.Border = new ComplexBorder(c > range.Column ? vertical ?? old?.Left : old?.Left, r > range.Row ? horizontal ?? old?.Top : old?.Top,
                                                  old?.Right, old?.Bottom);
                }
            Changed(false);
        }

        // ---- sizing
        public float GetPreferredColumnWidth(int column)
        {
            if (column < 0 || column >= ColumnCount) return 0;
            var font = owner?.Font ?? SystemFonts.DefaultFont;
            float w = 20;
            using (var bmp = new Bitmap(1, 1))
            using (var g = Graphics.FromImage(bmp))
            {
                for (int r = 0; r < headerRows.Count; r++)
                    w = Math.Max(w, g.MeasureString(FpSpread.HeaderText(this, ColumnHeaderArea, r, column), ColumnHeaderArea.FontAt(r, column) ?? font).Width + 8);
                for (int r = 0; r < RowCount; r++)
                    w = Math.Max(w, g.MeasureString(DataArea.GetText(r, column), DataArea.FontAt(r, column) ?? font).Width + 8);
            }
            return (float)Math.Ceiling(w);
        }
        internal float PreferredRowHeight(SheetArea area, int row)
        {
            var font = owner?.Font ?? SystemFonts.DefaultFont;
            float h = 0;
            using (var bmp = new Bitmap(1, 1))
            using (var g = Graphics.FromImage(bmp))
                for (int c = 0; c < area.ColumnCount; c++)
                {
                    var t = area.GetText(row, c);
                    var sz = g.MeasureString(t.Length == 0 ? "0" : t, area.FontAt(row, c) ?? font, Math.Max(10, area.ColumnWidth(c)));
                    h = Math.Max(h, sz.Height + 4);
                }
            return (float)Math.Ceiling(Math.Max(h, 16));
        }

        // ---- data binding
        public object DataSource
        {
            get { return dataSource; }
            set { Bind(value); }
        }
        public string DataMember { get; set; }

        /// <summary>Shows a column of the data source in a column of the sheet.</summary>
        public void BindDataColumn(int column, string field)
        {
            if (column < 0) return;
            if (column >= ColumnCount) ColumnCount = column + 1;
            columns[column].DataField = field;
            Changed(false);
        }

        internal PropertyDescriptor FindProperty(object item, string field)
        {
            var props = boundProps ?? TypeDescriptor.GetProperties(item);
            return props.Find(field, true) ?? (boundProps != null ? TypeDescriptor.GetProperties(item).Find(field, true) : null);
        }

        private void Bind(object source)
        {
            if (boundList is IBindingList oldBl) oldBl.ListChanged -= OnListChanged;
            dataSource = source;
            boundList = null;
            boundProps = null;
            IList list = null;
            if (source is System.Data.DataSet ds && ds.Tables.Count > 0)
                source = string.IsNullOrEmpty(DataMember) || !ds.Tables.Contains(DataMember) ? ds.Tables[0] : ds.Tables[DataMember];
            if (source is IListSource ls) list = ls.GetList();
            else if (source is IList l) list = l;
            if (list == null)
            {
                foreach (var r in rows) r.BoundItem = null;
                Changed(true);
                return;
            }
            boundList = list;
            if (list is ITypedList tl) boundProps = tl.GetItemProperties(null);
            else if (list.Count > 0) boundProps = TypeDescriptor.GetProperties(list[0]);
            if (AutoGenerateColumns && boundProps != null)
            {
                columns.Clear();
                foreach (PropertyDescriptor pd in boundProps)
                {
                    var ci = new ColumnInfo { DataField = pd.Name };
                    columns.Add(ci);
                    var label = ColumnHeaderArea.Get(headerRows.Count - 1, columns.Count - 1, true);
                    if (label != null) label.Value = pd.Name;
                    if (DataAutoCellTypes)
                    {
                        var t = Nullable.GetUnderlyingType(pd.PropertyType) ?? pd.PropertyType;
                        if (t == typeof(bool)) (ci.Style = new StyleInfo()).CellType = new CheckBoxCellType();
                        else if (t == typeof(DateTime)) (ci.Style = new StyleInfo()).CellType = new DateTimeCellType();
                    }
                }
            }
            LoadRowsFromList();
            if (list is IBindingList bl) bl.ListChanged += OnListChanged;
        }

        private void LoadRowsFromList()
        {
            rows.Clear();
            foreach (var item in boundList) rows.Add(new RowInfo { BoundItem = item });
            ClampActive();
            selections.Clear();
            Changed(true);
        }

        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            switch (e.ListChangedType)
            {
                case ListChangedType.ItemAdded:
                    if (e.NewIndex >= 0 && e.NewIndex <= rows.Count) rows.Insert(e.NewIndex, new RowInfo { BoundItem = boundList[e.NewIndex] });
                    Changed(true);
                    break;
                case ListChangedType.ItemDeleted:
                    if (e.NewIndex >= 0 && e.NewIndex < rows.Count) rows.RemoveAt(e.NewIndex);
                    ClampActive();
                    Changed(true);
                    break;
                case ListChangedType.ItemChanged:
                    Changed(false);
                    break;
                default:
                    LoadRowsFromList();
                    break;
            }
        }

        // ---- models
        public DocumentModels Models => new DocumentModels(this);

        /// <summary>The selection and data models of a sheet.</summary>
        public class DocumentModels
        {
            private readonly SheetView s;
            internal DocumentModels(SheetView s) { this.s = s; }
            public ISheetSelectionModel Selection => new SheetSelectionModel(s);
            public ISheetDataModel Data => new DefaultSheetDataModel(s);
        }

        // ---- copying through Serializer
        [OnSerializing]
        private void OnSerializing(StreamingContext ctx)
        {
            // bound values are written into the cells so that a copy keeps them
            for (int r = 0; r < rows.Count; r++)
            {
                if (rows[r].BoundItem == null) continue;
                for (int c = 0; c < columns.Count; c++)
                    if (!string.IsNullOrEmpty(columns[c].DataField))
                    {
                        var v = DataArea.GetValue(r, c);
                        var cd = DataArea.Get(r, c, v != null);
                        if (cd != null) cd.Value = v;
                    }
            }
        }

        /// <summary>
        /// The whole sheet goes out as one BinaryFormatter blob, Base64-encoded in a single Data
        /// element, rather than as the structured XML elements Spread writes. Only this stub's
        /// Deserialize can read it back.
        /// </summary>
        void ISerializeSupport.Serialize(System.Xml.XmlWriter w)
        {
            var bf = new BinaryFormatter();
            using (var ms = new MemoryStream())
            {
                bf.Serialize(ms, this);
                w.WriteAttributeString("name", SheetName ?? "");
                w.WriteElementString("Data", Convert.ToBase64String(ms.ToArray()));
            }
        }

        bool ISerializeSupport.Deserialize(System.Xml.XmlNode node)
        {
            var data = node?.SelectSingleNode("Data")?.InnerText;
            if (string.IsNullOrEmpty(data)) return false;
            var bf = new BinaryFormatter();
            using (var ms = new MemoryStream(Convert.FromBase64String(data)))
            {
                var copy = bf.Deserialize(ms) as SheetView;
                if (copy == null) return false;
                CopyFieldsFrom(copy);
            }
            Changed(true);
            return true;
        }

        private void CopyFieldsFrom(SheetView other)
        {
            foreach (var f in typeof(SheetView).GetFields(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic))
                if (!f.IsNotSerialized) f.SetValue(this, f.GetValue(other));
        }

        public override string ToString() => SheetName;
    }
}

namespace FarPoint.Win.Spread.Model
{
    /// <summary>A block of cells: first row and column and the number of rows and columns (-1: all).</summary>
    [Serializable]
    public class CellRange
    {
        public CellRange(int row, int column, int rowCount, int columnCount)
        {
            Row = row; Column = column; RowCount = rowCount; ColumnCount = columnCount;
        }
        public int Row { get; }
        public int Column { get; }
        public int RowCount { get; }
        public int ColumnCount { get; }
        public override string ToString() => $"{Row},{Column},{RowCount},{ColumnCount}";
    }

    /// <summary>Selection settings and selected blocks of a sheet.</summary>
    public interface ISheetSelectionModel
    {
        SelectionPolicy SelectionPolicy { get; set; }
        SelectionUnit SelectionUnit { get; set; }
        void ClearSelection();
        void AddSelection(int row, int column, int rowCount, int columnCount);
    }

    internal sealed class SheetSelectionModel : ISheetSelectionModel
    {
        private readonly FarPoint.Win.Spread.SheetView s;
        public SheetSelectionModel(FarPoint.Win.Spread.SheetView s) { this.s = s; }
        public SelectionPolicy SelectionPolicy { get { return s.SelectionPolicy; } set { s.SelectionPolicy = value; } }
        public SelectionUnit SelectionUnit { get { return s.SelectionUnit; } set { s.SelectionUnit = value; } }
        public void ClearSelection() => s.ClearSelection();
        public void AddSelection(int row, int column, int rowCount, int columnCount) => s.AddSelection(row, column, rowCount, columnCount);
    }

    /// <summary>The values of a sheet.</summary>
    public interface ISheetDataModel
    {
        int RowCount { get; set; }
        int ColumnCount { get; set; }
        object GetValue(int row, int column);
        void SetValue(int row, int column, object value);
    }

    /// <summary>The values of a sheet (or, made with New, of its own), with block copy.</summary>
    public class DefaultSheetDataModel : ISheetDataModel
    {
        private readonly FarPoint.Win.Spread.SheetView s;
        public DefaultSheetDataModel() : this(new FarPoint.Win.Spread.SheetView()) { }
        public DefaultSheetDataModel(int rowCount, int columnCount) : this() { s.RowCount = rowCount; s.ColumnCount = columnCount; }
        internal DefaultSheetDataModel(FarPoint.Win.Spread.SheetView s) { this.s = s; }

        public int RowCount { get { return s.RowCount; } set { s.RowCount = value; } }
        public int ColumnCount { get { return s.ColumnCount; } set { s.ColumnCount = value; } }
        public object GetValue(int row, int column) => s.DataArea.GetValue(row, column);
        public void SetValue(int row, int column, object value) { s.DataArea.SetValue(row, column, value); s.Changed(false); }

        /// <summary>Copies the values, tags and notes of a block to another place; -1 as a column (or row) and count means all.</summary>
        public void Copy(int fromRow, int fromColumn, int toRow, int toColumn, int rowCount, int columnCount)
        {
            bool allCols = fromColumn < 0 || columnCount < 0;
            bool allRows = fromRow < 0 || rowCount < 0;
            int r0 = allRows ? 0 : fromRow, r1 = allRows ? 0 : toRow, rc = allRows ? s.RowCount : rowCount;
            int c0 = allCols ? 0 : fromColumn, c1 = allCols ? 0 : toColumn, cc = allCols ? s.ColumnCount : columnCount;
            var a = s.DataArea;
            var buf = new object[rc, cc, 3];
            for (int i = 0; i < rc; i++)
                for (int j = 0; j < cc; j++)
                {
                    buf[i, j, 0] = a.GetValue(r0 + i, c0 + j);
                    var cd = a.Get(r0 + i, c0 + j, false);
                    buf[i, j, 1] = cd?.Tag; buf[i, j, 2] = cd?.Note;
                }
            for (int i = 0; i < rc; i++)
                for (int j = 0; j < cc; j++)
                {
                    int r = r1 + i, c = c1 + j;
                    if (r < 0 || c < 0 || r >= s.RowCount || c >= s.ColumnCount) continue;
                    a.SetValue(r, c, buf[i, j, 0]);
                    var cd = a.Get(r, c, buf[i, j, 1] != null || buf[i, j, 2] != null);
                    if (cd != null) { cd.Tag = buf[i, j, 1]; cd.Note = (string)buf[i, j, 2]; }
                }
            s.Changed(false);
        }
    }
}
