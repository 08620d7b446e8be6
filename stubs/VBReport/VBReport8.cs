// Stand-in for the VB-Report 8 component (AdvanceSoftware.VBReport8.CellReport) two MiteRio forms still use:
// the same renderer as AdvanceSoftware.VBReport.CellReport, with the version-8 Error event and its
// argument type (which derives from the current one, so shared helpers take both).
using System.ComponentModel;

namespace AdvanceSoftware.VBReport8
{
    public delegate void ReportErrorEventHandler(object sender, ReportErrorEventArgs e);

    public class ReportErrorEventArgs : AdvanceSoftware.VBReport.ReportErrorEventArgs
    {
        public ReportErrorEventArgs(int errorNo, string errorMessage) : base(errorNo, errorMessage) { }
    }

    public class CellReport : AdvanceSoftware.VBReport.CellReport
    {
        public CellReport() { }

        public CellReport(IContainer container) : base(container) { }

        public new event ReportErrorEventHandler Error;

        protected override bool OnError(int errorNo, string message)
        {
            bool handled = base.OnError(errorNo, message);
            ReportErrorEventHandler handler = Error;
            if (handler == null) return handled;
            handler(this, new ReportErrorEventArgs(errorNo, message));
            return true;
        }
    }
}
