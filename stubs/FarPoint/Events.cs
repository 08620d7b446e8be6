// Stand-in for FarPoint Spread for WinForms (MiteRio): event arguments and handler types of the spread
// control's events (cell click, enter/leave cell, button click, edit, scroll, resize, auto sort).
// Written from the handlers in this tree.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace FarPoint.Win.Spread
{
    /// <summary>Mouse click on a cell, a header cell or the corner (Row/Column are -1 outside the cells).</summary>
    public class CellClickEventArgs : EventArgs
    {
        public CellClickEventArgs(SpreadView view, int row, int column, int x, int y, MouseButtons button, bool columnHeader, bool rowHeader)
        {
            View = view; Row = row; Column = column; X = x; Y = y; Button = button; ColumnHeader = columnHeader; RowHeader = rowHeader;
        }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
        public int X { get; }
        public int Y { get; }
        public MouseButtons Button { get; }
        public bool ColumnHeader { get; }
        public bool RowHeader { get; }
        /// <summary>True stops the spread's own handling of the click (moving the active cell, toggling, sorting).</summary>
        public bool Cancel { get; set; }
    }

    /// <summary>The active cell moved to (Row, Column).</summary>
    public class EnterCellEventArgs : EventArgs
    {
        public EnterCellEventArgs(SpreadView view, int row, int column) { View = view; Row = row; Column = column; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
    }

    /// <summary>The active cell is about to leave (Row, Column) for (NewRow, NewColumn); Cancel keeps it.</summary>
    public class LeaveCellEventArgs : CancelEventArgs
    {
        public LeaveCellEventArgs(SpreadView view, int row, int column, int newRow, int newColumn)
        {
            View = view; Row = row; Column = column; NewRow = newRow; NewColumn = newColumn;
        }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
        public int NewRow { get; }
        public int NewColumn { get; }
    }

    /// <summary>Something happened in a cell's editor or button (ButtonClicked, EditChange).</summary>
    public class EditorNotifyEventArgs : EventArgs
    {
        public EditorNotifyEventArgs(SpreadView view, Control editingControl, int row, int column)
        {
            View = view; EditingControl = editingControl; Row = row; Column = column;
        }
        public SpreadView View { get; }
        public Control EditingControl { get; }
        public int Row { get; }
        public int Column { get; }
    }

    /// <summary>A cell value was changed by the user.</summary>
    public class ChangeEventArgs : EventArgs
    {
        public ChangeEventArgs(SpreadView view, int row, int column) { View = view; Row = row; Column = column; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
    }

    /// <summary>First and last column of a width change.</summary>
    public class ColumnWidthChangeExtents
    {
        public ColumnWidthChangeExtents(int firstColumn, int lastColumn) { FirstColumn = firstColumn; LastColumn = lastColumn; }
        public int FirstColumn { get; }
        public int LastColumn { get; }
    }

    /// <summary>First and last row of a height change.</summary>
    public class RowHeightChangeExtents
    {
        public RowHeightChangeExtents(int firstRow, int lastRow) { FirstRow = firstRow; LastRow = lastRow; }
        public int FirstRow { get; }
        public int LastRow { get; }
    }

    public class ColumnWidthChangedEventArgs : EventArgs
    {
        public ColumnWidthChangedEventArgs(ColumnWidthChangeExtents[] columnList) { ColumnList = columnList ?? new ColumnWidthChangeExtents[0]; }
        public ColumnWidthChangeExtents[] ColumnList { get; }
    }

    public class RowHeightChangedEventArgs : EventArgs
    {
        public RowHeightChangedEventArgs(RowHeightChangeExtents[] rowList) { RowList = rowList ?? new RowHeightChangeExtents[0]; }
        public RowHeightChangeExtents[] RowList { get; }
    }

    /// <summary>The first scrolling row shown changed.</summary>
    public class TopChangeEventArgs : EventArgs
    {
        public TopChangeEventArgs(int oldTop, int newTop) { OldTop = oldTop; NewTop = newTop; }
        public int OldTop { get; }
        public int NewTop { get; }
    }

    /// <summary>The first scrolling column shown changed.</summary>
    public class LeftChangeEventArgs : EventArgs
    {
        public LeftChangeEventArgs(int oldLeft, int newLeft) { OldLeft = oldLeft; NewLeft = newLeft; }
        public int OldLeft { get; }
        public int NewLeft { get; }
    }

    /// <summary>The rows were sorted by a click on a column header.</summary>
    public class AutoSortedColumnEventArgs : EventArgs
    {
        public AutoSortedColumnEventArgs(int column, bool ascending) { Column = column; Ascending = ascending; }
        public int Column { get; }
        public bool Ascending { get; }
    }

    public delegate void CellClickEventHandler(object sender, CellClickEventArgs e);
    public delegate void EnterCellEventHandler(object sender, EnterCellEventArgs e);
    public delegate void LeaveCellEventHandler(object sender, LeaveCellEventArgs e);
    public delegate void EditorNotifyEventHandler(object sender, EditorNotifyEventArgs e);
    public delegate void ChangeEventHandler(object sender, ChangeEventArgs e);
    public delegate void ColumnWidthChangedEventHandler(object sender, ColumnWidthChangedEventArgs e);
    public delegate void RowHeightChangedEventHandler(object sender, RowHeightChangedEventArgs e);
    public delegate void TopChangeEventHandler(object sender, TopChangeEventArgs e);
    public delegate void LeftChangeEventHandler(object sender, LeftChangeEventArgs e);
    public delegate void AutoSortedColumnEventHandler(object sender, AutoSortedColumnEventArgs e);
}
