// Stand-in for FarPoint Spread for WinForms (MiteRio): Cells/Cell, Columns/Column and Rows/Row, the views
// through which code reads and sets cells, blocks of cells, rows and columns of a sheet area.
// Written from the callers in this tree.
using System;
using System.Collections.Generic;
using System.Drawing;
using FarPoint.Win;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    /// <summary>The cells of an area: Cells(row, col) or Cells(row, col, row2, col2) (a block).</summary>
    public class Cells
    {
        internal readonly SheetArea A;
        internal Cells(SheetArea a) { A = a; }
        public Cell this[int row, int column] => new Cell(A, row, column);
        public Cell this[int row, int column, int row2, int column2] => new Cell(A, row, column, row2, column2);
        public Cell Get(int row, int column) => new Cell(A, row, column);
        public Cell Get(int row, int column, int row2, int column2) => new Cell(A, row, column, row2, column2);
    }

    /// <summary>
    /// A cell or a block of cells. Setting a property sets it on every cell of the block; reading gives the first
    /// cell's value (its effective value, with row, column and default styles applied).
    /// </summary>
    public class Cell
    {
        internal readonly SheetArea A;
        internal readonly int R1, C1, R2, C2;
        internal Cell(SheetArea a, int row, int col) : this(a, row, col, row, col) { }
        internal Cell(SheetArea a, int row, int col, int row2, int col2)
        {
            A = a; R1 = Math.Min(row, row2); C1 = Math.Min(col, col2); R2 = Math.Max(row, row2); C2 = Math.Max(col, col2);
            if (row < 0) { R1 = 0; R2 = a.RowCount - 1; }
            if (col < 0) { C1 = 0; C2 = a.ColumnCount - 1; }
        }

        private void Check()
        {
            if (R1 < 0 || C1 < 0 || R1 >= A.RowCount || C1 >= A.ColumnCount)
                throw new ArgumentOutOfRangeException("row/column", $"Cell ({R1}, {C1}) is outside the sheet ({A.RowCount} x {A.ColumnCount}).");
        }
        private IEnumerable<CellData> Each()
        {
            int r2 = Math.Min(R2, A.RowCount - 1), c2 = Math.Min(C2, A.ColumnCount - 1);
            for (int r = R1; r <= r2; r++)
                for (int c = C1; c <= c2; c++)
                {
                    var cd = A.Get(r, c, true);
                    if (cd != null) yield return cd;
                }
        }
        private void SetAll(Action<CellData> set, bool structure = false)
        {
            Check();
            foreach (var cd in Each()) set(cd);
            A.S.Changed(structure);
        }
        private CellData First => A.Get(R1, C1, false);

        /// <summary>The column of the (first) cell.</summary>
        public Column Column => new Column(A, C1, C1);
        /// <summary>The row of the (first) cell.</summary>
        public Row Row => new Row(A, R1, R1);

        public object Value
        {
            get { Check(); return A.GetValue(R1, C1); }
            set
            {
                Check();
                int r2 = Math.Min(R2, A.RowCount - 1), c2 = Math.Min(C2, A.ColumnCount - 1);
                for (int r = R1; r <= r2; r++) for (int c = C1; c <= c2; c++) A.SetValue(r, c, value);
                A.S.Changed(false);
            }
        }
        /// <summary>The value as the cell type shows it; setting parses it through the cell type.</summary>
        public string Text
        {
            get { Check(); return A.GetText(R1, C1); }
            set
            {
                Check();
                int r2 = Math.Min(R2, A.RowCount - 1), c2 = Math.Min(C2, A.ColumnCount - 1);
                for (int r = R1; r <= r2; r++) for (int c = C1; c <= c2; c++) A.SetText(r, c, value);
                A.S.Changed(false);
            }
        }
        public object Tag { get { Check(); return First?.Tag; } set { SetAll(cd => cd.Tag = value); } }
        public string Note { get { Check(); return First?.Note; } set { SetAll(cd => cd.Note = value); } }
        public NoteStyle NoteStyle { get { Check(); return First?.NoteStyle ?? NoteStyle.Hidden; } set { SetAll(cd => cd.NoteStyle = value); } }
        public string StyleName { get { Check(); return First?.StyleName; } set { SetAll(cd => cd.StyleName = value); } }
        public int RowSpan { get { Check(); return First?.RowSpan ?? 1; } set { SetAll(cd => cd.RowSpan = Math.Max(1, value), true); } }
        public int ColumnSpan { get { Check(); return First?.ColumnSpan ?? 1; } set { SetAll(cd => cd.ColumnSpan = Math.Max(1, value), true); } }
        public Border Border { get { Check(); return First?.Border; } set { SetAll(cd => cd.Border = value); } }
        public IFormatProvider ParseFormatInfo { get { Check(); return First?.ParseFormatInfo; } set { SetAll(cd => cd.ParseFormatInfo = value); } }
        public string ParseFormatString { get { Check(); return First?.ParseFormatString; } set { SetAll(cd => cd.ParseFormatString = value); } }
        /// <summary>False: Tab (and the next-cell search of SpdComm) passes over the cell.</summary>
        public bool TabStop { get { Check(); return First?.TabStop ?? true; } set { SetAll(cd => cd.TabStop = value); } }
        public VisualStyles VisualStyles { get { Check(); return First?.VisualStyles ?? VisualStyles.Auto; } set { SetAll(cd => cd.VisualStyles = value); } }

        public bool Locked { get { Check(); return A.LockedAt(R1, C1); } set { SetAll(cd => cd.GetStyle().locked = value); } }
        public Color BackColor { get { Check(); return A.BackColorAt(R1, C1); } set { SetAll(cd => cd.GetStyle().backColor = value); } }
        public Color ForeColor { get { Check(); return A.ForeColorAt(R1, C1); } set { SetAll(cd => cd.GetStyle().foreColor = value); } }
        public Font Font { get { Check(); return A.FontAt(R1, C1); } set { SetAll(cd => cd.GetStyle().font = value); } }
        public ICellType CellType { get { Check(); return A.CellTypeAt(R1, C1); } set { SetAll(cd => cd.GetStyle().cellType = value); } }
        public CellHorizontalAlignment HorizontalAlignment
        {
            get { Check(); return First?.Style?.hAlign ?? CellHorizontalAlignment.General; }
            set { SetAll(cd => cd.GetStyle().hAlign = value); }
        }
        public CellVerticalAlignment VerticalAlignment
        {
            get { Check(); return First?.Style?.vAlign ?? CellVerticalAlignment.General; }
            set { SetAll(cd => cd.GetStyle().vAlign = value); }
        }
        public Picture BackgroundImage { get { Check(); return A.ImageAt(R1, C1); } set { SetAll(cd => cd.GetStyle().backgroundImage = value); } }
    }

    /// <summary>The columns of an area: Columns(i), Columns(first, last), Columns.Default.</summary>
    public class Columns
    {
        internal readonly SheetArea A;
        internal Columns(SheetArea a) { A = a; }
        public Column this[int index] => new Column(A, index, index);
        public Column this[int first, int last] => new Column(A, first, last);
        public Column Get(int index) => new Column(A, index, index);
        public Column Default => new Column(A, Column.DefaultIndex, Column.DefaultIndex);
        public int Count { get { return A.ColumnCount; } set { if (A.IsData) A.S.ColumnCount = value; else A.SetColumnCount(value); } }
        public void Add(int index, int count) { if (A.IsData) A.S.AddColumns(index, count); else { for (int i = 0; i < count; i++) A.ColumnList.Insert(Math.Min(index, A.ColumnCount), new ColumnInfo()); A.S.Changed(true); } }
        public void Remove(int index, int count) { if (A.IsData) A.S.RemoveColumns(index, count); else if (index >= 0 && index < A.ColumnCount) { A.ColumnList.RemoveRange(index, Math.Min(count, A.ColumnCount - index)); A.S.Changed(true); } }
        public void Clear() { if (A.IsData) A.S.ColumnCount = 0; else A.SetColumnCount(0); }
    }

    /// <summary>
    /// A column or a range of columns (-1: all columns). Settings apply to each; reading gives the first one's.
    /// Label is the text in the column header.
    /// </summary>
    public class Column
    {
        internal const int DefaultIndex = -2;
        internal readonly SheetArea A;
        internal readonly int First, Last;
        internal Column(SheetArea a, int first, int last) { A = a; First = Math.Min(first, last); Last = Math.Max(first, last); if (first == -1 || last == -1) { First = -1; Last = -1; } }

        private bool IsDefault => First == DefaultIndex;
        private bool IsAll => First == -1;
        private ColumnInfo Info
        {
            get
            {
                if (IsDefault || IsAll) return A.DefaultColumn;
                if (First < 0 || First >= A.ColumnCount) throw new ArgumentOutOfRangeException("column", $"Column {First} is outside the sheet ({A.ColumnCount} columns).");
                return A.ColumnList[First];
            }
        }
        private void Each(Action<ColumnInfo> set, bool structure = true)
        {
            if (IsDefault) set(A.DefaultColumn);
            else if (IsAll) { set(A.DefaultColumn); foreach (var c in A.ColumnList) set(c); }
            else
            {
                if (First < 0 || First >= A.ColumnCount) throw new ArgumentOutOfRangeException("column", $"Column {First} is outside the sheet ({A.ColumnCount} columns).");
                for (int i = First; i <= Math.Min(Last, A.ColumnCount - 1); i++) set(A.ColumnList[i]);
            }
            A.S.Changed(structure);
        }
        private StyleInfo Style(ColumnInfo c) => A.ColumnStyle(c, true);

        public int Index => First;
        public float Width
        {
            get { return IsDefault || IsAll ? A.DefaultColumnWidth : A.ColumnWidth(First); }
            set { int w = (int)Math.Round(value); Each(c => c.Width = Math.Max(0, w)); }
        }
        public bool Visible { get { return Info.Visible; } set { Each(c => c.Visible = value); } }
        public bool Resizable { get { return Info.Resizable ?? A.DefaultColumn.Resizable ?? true; } set { Each(c => c.Resizable = value, false); } }
        public bool AllowAutoSort { get { return Info.AllowAutoSort; } set { Each(c => c.AllowAutoSort = value, false); } }
        public string DataField { get { return Info.DataField; } set { Each(c => c.DataField = value, false); } }
        public MergePolicy MergePolicy { get { return Info.Merge; } set { Each(c => c.Merge = value); } }

        public ICellType CellType { get { return A.ColumnStyle(Info, false)?.EffectiveCellType; } set { Each(c => Style(c).cellType = value, false); } }
        public bool Locked { get { return A.ColumnStyle(Info, false)?.locked ?? false; } set { Each(c => Style(c).locked = value, false); } }
        public Color BackColor { get { return A.ColumnStyle(Info, false)?.backColor ?? Color.Empty; } set { Each(c => Style(c).backColor = value, false); } }
        public Color ForeColor { get { return A.ColumnStyle(Info, false)?.foreColor ?? Color.Empty; } set { Each(c => Style(c).foreColor = value, false); } }
        public Font Font { get { return A.ColumnStyle(Info, false)?.font; } set { Each(c => Style(c).font = value, false); } }
        public CellHorizontalAlignment HorizontalAlignment { get { return A.ColumnStyle(Info, false)?.hAlign ?? CellHorizontalAlignment.General; } set { Each(c => Style(c).hAlign = value, false); } }
        public CellVerticalAlignment VerticalAlignment { get { return A.ColumnStyle(Info, false)?.vAlign ?? CellVerticalAlignment.General; } set { Each(c => Style(c).vAlign = value, false); } }
        public string StyleName { get { return A.ColumnStyle(Info, false)?.Parent; } set { Each(c => Style(c).Parent = value, false); } }
        public VisualStyles VisualStyles { get { return A.ColumnStyle(Info, false)?.VisualStyles ?? VisualStyles.Auto; } set { Each(c => Style(c).VisualStyles = value, false); } }

        /// <summary>Header text of the column (the last column-header row, or the row set by AutoTextIndex).</summary>
        public string Label
        {
            get
            {
                if (IsDefault || IsAll) return "";
                var s = A.S;
                int hr = LabelRow(s);
                if (hr < 0) return "";
                return s.ColumnHeaderArea.GetText(hr, First);
            }
            set
            {
                var s = A.S;
                int hr = LabelRow(s);
                if (hr < 0 || IsDefault) return;
                int last = IsAll ? s.ColumnCount - 1 : Math.Min(Last, s.ColumnCount - 1);
                for (int i = IsAll ? 0 : First; i <= last; i++) s.ColumnHeaderArea.SetValue(hr, i, value);
                s.Changed(false);
            }
        }
        private static int LabelRow(SheetView s) =>
            s.headerRows.Count == 0 ? -1 : (s.columnAutoTextIndex >= 0 && s.columnAutoTextIndex < s.headerRows.Count ? s.columnAutoTextIndex : s.headerRows.Count - 1);

        /// <summary>Width that fits the widest text of the column.</summary>
        public float GetPreferredWidth() => IsDefault || IsAll ? A.DefaultColumnWidth : (A.IsData || A is ColumnHeaderArea ? A.S.GetPreferredColumnWidth(First) : A.ColumnWidth(First));
    }

    /// <summary>The rows of an area: Rows(i), Rows(first, last), Rows.Default.</summary>
    public class Rows
    {
        internal readonly SheetArea A;
        internal Rows(SheetArea a) { A = a; }
        public Row this[int index] => new Row(A, index, index);
        public Row this[int first, int last] => new Row(A, first, last);
        public Row Get(int index) => new Row(A, index, index);
        public Row Default => new Row(A, Row.DefaultIndex, Row.DefaultIndex);
        public int Count { get { return A.RowCount; } set { if (A.IsData || A is RowHeaderArea) A.S.RowCount = value; else A.SetRowCount(value); } }
        public void Add(int index, int count) { if (A.IsData || A is RowHeaderArea) A.S.AddRows(index, count); else { for (int i = 0; i < count; i++) A.RowList.Insert(Math.Min(index, A.RowCount), new RowInfo()); A.S.Changed(true); } }
        public void Remove(int index, int count) { if (A.IsData || A is RowHeaderArea) A.S.RemoveRows(index, count); else if (index >= 0 && index < A.RowCount) { A.RowList.RemoveRange(index, Math.Min(count, A.RowCount - index)); A.S.Changed(true); } }
        public void Clear() { if (A.IsData || A is RowHeaderArea) A.S.RowCount = 0; else A.SetRowCount(0); }
    }

    /// <summary>A row or a range of rows (-1: all rows). Label is the text in the row header.</summary>
    public class Row
    {
        internal const int DefaultIndex = -2;
        internal readonly SheetArea A;
        internal readonly int First, Last;
        internal Row(SheetArea a, int first, int last) { A = a; First = Math.Min(first, last); Last = Math.Max(first, last); if (first == -1 || last == -1) { First = -1; Last = -1; } }

        private bool IsDefault => First == DefaultIndex;
        private bool IsAll => First == -1;
        private RowInfo Info
        {
            get
            {
                if (IsDefault || IsAll) return A.DefaultRow;
                if (First < 0 || First >= A.RowCount) throw new ArgumentOutOfRangeException("row", $"Row {First} is outside the sheet ({A.RowCount} rows).");
                return A.RowList[First];
            }
        }
        private void Each(Action<RowInfo> set, bool structure = true)
        {
            if (IsDefault) set(A.DefaultRow);
            else if (IsAll) { set(A.DefaultRow); foreach (var r in A.RowList) set(r); }
            else
            {
                if (First < 0 || First >= A.RowCount) throw new ArgumentOutOfRangeException("row", $"Row {First} is outside the sheet ({A.RowCount} rows).");
                for (int i = First; i <= Math.Min(Last, A.RowCount - 1); i++) set(A.RowList[i]);
            }
            A.S.Changed(structure);
        }
        private StyleInfo Style(RowInfo r) => A.RowStyle(r, true);

        public int Index => First;
        public float Height
        {
            get { return IsDefault || IsAll ? A.DefaultRowHeight : A.RowHeight(First); }
            set { int h = (int)Math.Round(value); Each(r => r.Height = Math.Max(0, h)); }
        }
        public bool Visible { get { return Info.Visible; } set { Each(r => r.Visible = value); } }
        public bool Resizable { get { return Info.Resizable ?? A.DefaultRow.Resizable ?? true; } set { Each(r => r.Resizable = value, false); } }
        public ICellType CellType { get { return A.RowStyle(Info, false)?.EffectiveCellType; } set { Each(r => Style(r).cellType = value, false); } }
        public bool Locked { get { return A.RowStyle(Info, false)?.locked ?? false; } set { Each(r => Style(r).locked = value, false); } }
        public Color BackColor { get { return A.RowStyle(Info, false)?.backColor ?? Color.Empty; } set { Each(r => Style(r).backColor = value, false); } }
        public Color ForeColor { get { return A.RowStyle(Info, false)?.foreColor ?? Color.Empty; } set { Each(r => Style(r).foreColor = value, false); } }
        public Font Font { get { return A.RowStyle(Info, false)?.font; } set { Each(r => Style(r).font = value, false); } }
        public CellHorizontalAlignment HorizontalAlignment { get { return A.RowStyle(Info, false)?.hAlign ?? CellHorizontalAlignment.General; } set { Each(r => Style(r).hAlign = value, false); } }
        public CellVerticalAlignment VerticalAlignment { get { return A.RowStyle(Info, false)?.vAlign ?? CellVerticalAlignment.General; } set { Each(r => Style(r).vAlign = value, false); } }
        public VisualStyles VisualStyles { get { return A.RowStyle(Info, false)?.VisualStyles ?? VisualStyles.Auto; } set { Each(r => Style(r).VisualStyles = value, false); } }

        /// <summary>Header text of the row (the last row-header column).</summary>
        public string Label
        {
            get
            {
                var s = A.S;
                if (IsDefault || IsAll || s.headerColumns.Count == 0 || !(A.IsData || A is RowHeaderArea)) return "";
                return FpSpread.RowHeaderText(s, First, s.headerColumns.Count - 1);
            }
            set
            {
                var s = A.S;
                if (IsDefault || s.headerColumns.Count == 0) return;
                if (!(A.IsData || A is RowHeaderArea)) return;
                int last = IsAll ? s.RowCount - 1 : Math.Min(Last, s.RowCount - 1);
                for (int i = IsAll ? 0 : First; i <= last; i++) s.RowHeaderArea.SetValue(i, s.headerColumns.Count - 1, value);
                s.Changed(false);
            }
        }

        /// <summary>Height that fits the tallest text of the row.</summary>
        public float GetPreferredHeight() => IsDefault || IsAll ? A.DefaultRowHeight : A.S.PreferredRowHeight(A, First);
    }
}
