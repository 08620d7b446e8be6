// Stand-in for GrapeCity InputMan for Windows Forms (namespace GrapeCity.Win.Editors): the enumerations
// the forms set on the editors. Every value name the code spells is present; names that mean the same thing
// share a number (the numbers also fit the CType(n, ...) casts the designer files write).
using System;

namespace GrapeCity.Win.Editors
{
    /// <summary>What a single-line editor does with CR/LF in pasted text.</summary>
    [Flags]
    public enum CrLfMode
    {
        NoControl = 0, None = 0, Enable = 0, Default = 0, Compatible = 0, DoNotConvert = 0, Ignore = 0, UseInputDevice = 0, AsDialogButton = 0, Add = 0,
        Filter = 1, Delete = 1, Reject = 1, Disable = 1, Disabled = 1,
        Cut = 2,
        Replace = 4, ReplaceToSpace = 4,
        KeyDown = 8,
    }

    /// <summary>What the editor does with a tab character (Tab still moves the focus).</summary>
    [Flags]
    public enum TabCharMode
    {
        NoControl = 0, None = 0, Enable = 0, Default = 0, Insert = 0, EmbedIn = 0, Add = 0, DoNotConvert = 0, Ignore = 0,
        Filter = 1, Disable = 1, Disabled = 1, Disallow = 1, Reject = 1, Control = 1, NextControl = 1, OutsertCharOrMovetoNextControl = 1,
        Cut = 2,
        Replace = 4, ReplaceToSpace = 4,
        KeyDown = 8,
    }

    /// <summary>Look of the editor frame.</summary>
    public enum FlatStyleEx
    {
        Flat = 0, Popup = 1, Standard = 2, System = 3, Office = 4, Encarta = 5, Stylish = 6, Office2010 = 7, Dotted = 8, Flat3D = 9, XP = 10, Dark = 11,
    }

    /// <summary>Unit in which MaxLength counts: characters or Shift-JIS bytes.</summary>
    public enum LengthUnit
    {
        Char = 0, Character = 0, Element = 0, PositiveValue = 0,
        Byte = 1, Octet = 1,
    }

    /// <summary>How text wider than the box is cut when the box is not focused.</summary>
    public enum EllipsisMode
    {
        None = 0, Standard = 0, Fixed = 0, Cut = 0, Overflow = 0, Control = 0, Text = 0,
        EllipsisEnd = 1, Always = 1, Auto = 1, Automatic = 1, Char = 1, Character = 1, Tail = 1, Ellipsis = 1, EndEllipsis = 1, WordEllipsis = 1,
        Reversed = 2, Forward = 2, Replacement = 2, Button = 2, EditorButtonAndControlKey = 2,
    }

    /// <summary>Which spaces may be typed: none, half-width, full-width or both.</summary>
    public enum AllowSpace
    {
        None = 0, No = 0, Disable = 0, Disabled = 0, Off = 0,
        Narrow = 1,
        Wide = 2,
        Both = 3, All = 3, Default = 3, Enable = 3, Normal = 3,
    }

    /// <summary>Which part of the text is selected when the editor gets the focus.</summary>
    public enum HighlightText
    {
        None = 0,
        Field = 1, Partial = 1,
        All = 2, Always = 2,
    }

    /// <summary>Whether a side button is shown.</summary>
    public enum ButtonVisibility
    {
        NotShown = 0, Never = 0,
        ShowAlways = 1, Always = 1,
    }

    /// <summary>Which sign a number editor accepts.</summary>
    public enum ValueSignControl
    {
        Both = 0, NoControl = 0, None = 0, Undefine = 0, Text = 0, SignLeftOrParen = 0,
        Positive = 1, Plus = 1,
        Negative = 2, Minus = 2,
    }

    /// <summary>What a wrapper does with a value outside its range or an entry that is not a value.</summary>
    public enum ValueProcessOption
    {
        None = 0, Default = 0, Nothing = 0, Ignore = 0, Keep = 0, Allow = 0, AllowOutOfRange = 0, Continue = 0, ProcessSkipped = 0,
        Restore = 1, Revert = 1, RevertValue = 1, RevertPrevious = 1, RevertToPreviousValue = 1, RevertToDefault = 1, RevertEditText = 1,
        RestoreValue = 1, RestoreAndColorBack = 1, RestoreOnlyThisOnFocusEx = 1, Reverted = 1, Recover = 1, LastValue = 1, Reset = 1,
        RejectChange = 1, CancelEdit = 1, DiscardOnCurrentItem = 1, SelectPrev = 1, Resubmit = 1, KeepAsEditValueAndShowPrompts = 1,
        Clear = 2, ClearValue = 2, ChangeToNull = 2, SetNullValue = 2, UseNull = 2, EmptyValue = 2, DisplayEmpty = 2, ReplaceNull = 2,
        ResetText = 2, ReturnNullOrMin = 2, Mask = 2, Minimal = 2,
        UseMaxValue = 3, SetMaxValue = 3, SetMinOrMaxValue = 3, SetMinimumOrMaximumValue = 3, UseMaxMin = 3, ValueClamp = 3,
        ChangedToClosestValidValue = 3, AutoCorrect = 3, Correct = 3, Fix = 3, SetToMin = 3, MinValue = 3, UseDefaultValue = 3,
        ApplyFallbackValue = 3, ReconvertValue = 3, Overwrite = 3, Apply = 3,
        RaiseException = 4, Error = 4, Alert = 4, Beep = 4, Message = 4, Show = 4, Popup = 4, StopAndShowErrorMessage = 4,
        ShowInvalidData = 4, Select = 4, SelectAll = 4,
    }

    /// <summary>How the reading captured by GcIme is written to the target box.</summary>
    public enum ReadingStringOutputMode
    {
        Normal = 0, Convert = 0, EveryTime = 0,
        Hiragana = 1,
        Katakana = 2,
        FullWidthKatakana = 3,
    }

    /// <summary>Style of a grid line.</summary>
    public enum LineStyle
    {
        None = 0, Single = 1, Dot = 2,
    }

    /// <summary>Calendar shown in a date drop-down.</summary>
    public enum CalendarType
    {
        Gregorian = 0, JapaneseEmperorEra = 1,
    }
}
