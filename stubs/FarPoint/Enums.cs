// Stand-in for FarPoint Spread for WinForms (MiteRio): the enumerations the forms use.
// Written from the callers in this tree; values are the ones the code names, nothing more.
using System;

namespace FarPoint.Win
{
    /// <summary>Visual style switch of headers and cells (kept, not drawn differently).</summary>
    public enum VisualStyles { Auto, On, Off, Inherit, ForceOn, True, False }

    /// <summary>Line style of one side of a ComplexBorder.</summary>
    public enum ComplexBorderSideStyle { None, ThinLine, MediumLine, ThickLine, DoubleLine, DashedLine, Dotted, DashDotDot, HairLine }
}

namespace FarPoint.Win.SuperEdit
{
    /// <summary>Which arrow keys the text editor keeps for itself.</summary>
    public enum AcceptsArrowKeys { None, AllArrows, EditCursorMove }
}

namespace FarPoint.Win.Spread
{
    public enum CellHorizontalAlignment { General, Left, Center, Right }
    public enum CellVerticalAlignment { General, Top, Center, Bottom, NotSet }
    public enum GridLineType { None, Flat, Raised, Lowered, ThinSolid, Solid, Dashed, Dotted, CloseDotted, Dot, DotMatrix }
    [Flags] public enum GridLines { None = 0, Horizontal = 1, Vertical = 2, Both = 3 }
    public enum HorizontalPosition { Left, Center, Right, Nearest }
    public enum VerticalPosition { Top, Center, Bottom, Nearest }
    /// <summary>How the user selects: Normal (cells), ReadOnly (no editing), RowMode (whole row highlighted, cells editable),
    /// SingleSelect / MultiSelect / ExtendedSelect (row selection, no editing).</summary>
    public enum OperationMode { Normal, ReadOnly, RowMode, SingleSelect, MultiSelect, ExtendedSelect }
    [Flags] public enum SelectionBlockOptions { None = 0, Cells = 1, Rows = 2, Columns = 4, Sheet = 8 }
    public enum TabStripPolicy { AsNeeded, Always, Never }
    public enum TabStripPlacement { Top, Bottom }
    public enum ScrollBarPolicy { AsNeeded, Always, Never }
    public enum SplitBoxPolicy { AsNeeded, Always, Never }
    public enum HeaderAutoText { Blank, Numbers, Letters }
    public enum TextTipPolicy { Off, Fixed, Floating, FixedFocused, FloatingFocused }
    public enum NoteStyle { Hidden, PopupNote, StickyNote }
    /// <summary>Key-map sets: keys while the grid itself has focus, and while its cell editor has focus.</summary>
    public enum InputMapMode { WhenFocused, WhenAncestorOfFocused }
}

namespace FarPoint.Win.Spread.Model
{
    public enum ReferenceStyle { A1, R1C1 }
    public enum SelectionPolicy { Single, Range, MultiRange }
    public enum SelectionUnit { Cell, Row, Column }
    public enum MergePolicy { None, Always, Restricted }
}

namespace FarPoint.Win.Spread.CellType
{
    public enum LeadingZero { UseRegional, Yes, No }
    public enum DateTimeFormat { ShortDate, LongDate, ShortDateWithTime, TimeOnly, UserDefined, General, YearMonthDay, JapPermissive }
    public enum CharacterSet { AllChars, AllIME, Ascii, Alpha, AlphaNumeric, Numeric }
}

// Namespaces the code imports but takes no type from (C# "using" needs them to exist).
namespace FarPoint { internal static class NamespaceAnchor { } }
namespace FarPoint.CalcEngine { internal static class NamespaceAnchor { } }
namespace FarPoint.Excel { internal static class NamespaceAnchor { } }
