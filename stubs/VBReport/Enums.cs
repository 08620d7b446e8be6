// Stand-in for the enums of the VB-Report report engine (AdvanceSoftware.VBReport) that MiteRio uses:
// the values the code names (English and the Japanese aliases some forms spell), nothing more.
using System;

namespace AdvanceSoftware.VBReport
{
    /// <summary>Report.Start mode. The stand-in renders every mode the same way (cells into an xlsx).</summary>
    public enum ReportMode
    {
        Normal = 0,
        Speed = 1,
        Document = 2,
        Print = 3,
        Excel = 4,
        Xlsx = 5,
        Standard = 6,
        Paging = 7,
        ByPage = 8,
        Preview = 9,
        Create = 10,
        Design = 11,
        Printing = 12,
    }

    /// <summary>Colour for the Line* borders: RGB written as 0xBBGGRR (OLE order); Auto = the default colour.</summary>
    public enum xlColor
    {
        Auto = -1,
        Black = 0x000000,
        Gray = 0x808080,
        White = 0xFFFFFF,
    }

    /// <summary>Horizontal alignment of a cell. 左/中央/右 are the Japanese spellings some forms use.</summary>
    public enum HorizontalAlignment
    {
        General = 0,
        Left = 1,
        Center = 2,
        Right = 3,
        DistributedJustify = 4,
        左 = Left,
        中央 = Center,
        右 = Right,
    }

    /// <summary>Border line style for Attr.LineTop/Bottom/Left/Right. 細線 = thin, 極細線 = hair.</summary>
    public enum BorderStyle
    {
        None = 0,
        Thin = 1,
        Hair = 2,
        Thick = 3,
        LineThin = Thin,
        細線 = Thin,
        極細線 = Hair,
    }

    /// <summary>Font style flags for Attr.FontStyle.</summary>
    [Flags]
    public enum FontStyle
    {
        Regular = 0,
        Bold = 1,
        Italic = 2,
        BoldItalic = 3,
        Bold_Italic = 3,
        Underline = 4,
    }

    /// <summary>Frame drawn around the viewer (ViewerControl.ShowReportFrame).</summary>
    public enum ReportFrame
    {
        None = 0,
        Low = 1,
        False = 2,
    }

    /// <summary>Format for ViewerControl.SaveAs; Excel2007 = .xlsx.</summary>
    public enum ExcelVersion
    {
        Excel2007 = 1,
    }
}
