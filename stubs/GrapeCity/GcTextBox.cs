// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors.GcTextBox): the text editor the
// forms (and the project's Ctl_GcColorText / Ctl_GcCdBox) use. A TextBox that takes only the characters its
// Format and AllowSpace allow, counts MaxLength in characters or Shift-JIS bytes, keeps Modified, and raises
// TextChanging and DropDownOpening (side DropDownButton, F4 or Alt+Down).
using System;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    public class GcTextBox : EditBase
    {
        public GcTextBox()
        {
            DropDown.AllowDrop = false;
        }

        /// <summary>Selects the whole text when the box gets the focus.</summary>
        public bool HighlightText { get; set; }

        /// <summary>Most lines a multi-line box takes (0: no limit).</summary>
        public int MaxLineCount { get; set; }

        public Line GridLine { get; set; }
        public bool CountWrappedLine { get; set; }
        public int LineSpace { get; set; }

        public override bool Multiline
        {
            get { return base.Multiline; }
            set { base.Multiline = value; AcceptsReturn = value; }
        }

        protected override bool SelectAllOnEnter { get { return HighlightText; } }

        protected override bool FitsLength(string s)
        {
            if (!base.FitsLength(s)) return false;
            if (Multiline && MaxLineCount > 0)
            {
                int lines = 1;
                foreach (char c in s) if (c == '\n') lines++;
                if (lines > MaxLineCount) return false;
            }
            return true;
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            // Enter in a multi-line box is a new line, subject to the line limit.
            if (Multiline && e.KeyChar == '\r' && !ReadOnly)
            {
                string t = DisplayedText;
                int start = Math.Min(SelectionStart, t.Length);
                string r = t.Substring(0, start) + "\r\n" + t.Substring(start + Math.Min(SelectionLength, t.Length - start));
                if (!FitsLength(r) || AcceptsCrLf != CrLfMode.NoControl) { base.OnKeyPress(e); if (!e.Handled) e.Handled = true; return; }
            }
            base.OnKeyPress(e);
        }
    }
}
