// Stand-in for Brother b-PAC (the "bpac" COM library, ProgId "bpac.Document") that the label programs
// (DL62 生産ラベル, DL31 入荷ラベル, DL03 出荷ラベル) use to fill and print .lbx label templates.
// There is no label printer or COM here: each printed label is recorded as one line in a text file beside
// the label template (<template>.print.txt): time, printer, copies and every field the program set.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace bpac
{
    public enum PrintOptionConstants
    {
        bpoDefault = 0,
    }

    /// <summary>A named object (text field) of the label.</summary>
    public interface IObject
    {
        string Name { get; }
        string Text { get; set; }
    }

    /// <summary>The printer chosen with SetPrinter.</summary>
    public interface IPrinter
    {
        string Name { get; }
        /// <summary>Media (tape/label) loaded in the printer; 0 = unknown (no device here).</summary>
        int GetMediaId();
    }

    [ComVisible(true)]
    [ProgId("bpac.Document")]
    public class DocumentClass
    {
        private readonly Dictionary<string, LabelObject> _objects = new Dictionary<string, LabelObject>(StringComparer.Ordinal);
        private readonly LabelPrinter _printer = new LabelPrinter();
        private string _template;
        private bool _printing;

        /// <summary>0 = no error; 2 = the template file was not found; 3 = no template is open.</summary>
        public int ErrorCode { get; private set; }

        // The file the printed labels are recorded in.
        private string PrintLogFile => _template + ".print.txt";

        public IPrinter Printer => _printer;

        /// <summary>Opens a label template (.lbx); False when the file is not there.</summary>
        public bool Open(string path)
        {
            string local = Path.DirectorySeparatorChar == '/' ? (path ?? "").Replace('\\', '/') : path ?? "";
            if (!File.Exists(local))
            {
                ErrorCode = 2;
                return false;
            }
            _template = local;
            _objects.Clear();
            ErrorCode = 0;
            return true;
        }

        public bool SetPrinter(string printerName, bool fitPage)
        {
            _printer.PrinterName = printerName ?? "";
            return true;
        }

        public bool SetMediaById(int mediaId, bool fitPage)
        {
            // The stand-in prints no media: any id is accepted.
            return true;
        }

        /// <summary>The named field of the label (created on first use).</summary>
        public IObject GetObject(string name)
        {
            LabelObject obj;
            if (!_objects.TryGetValue(name ?? "", out obj))
            {
                obj = new LabelObject(name ?? "");
                _objects.Add(obj.Name, obj);
            }
            return obj;
        }

        public bool StartPrint(string docName, PrintOptionConstants option)
        {
            if (_template == null)
            {
                ErrorCode = 3;
                return false;
            }
            _printing = true;
            return true;
        }

        /// <summary>Prints the label with the current field values: one line in the record file.</summary>
        public bool PrintOut(int copyCount, PrintOptionConstants option)
        {
            if (_template == null)
            {
                ErrorCode = 3;
                return false;
            }
            var line = new StringBuilder();
            line.Append(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                .Append("\tprinter=").Append(Escape(_printer.PrinterName))
                .Append("\tcopies=").Append(copyCount);
            foreach (LabelObject obj in _objects.Values) line.Append('\t').Append(Escape(obj.Name)).Append('=').Append(Escape(obj.Text));
            File.AppendAllText(PrintLogFile, line.Append('\n').ToString(), new UTF8Encoding(false));
            return true;
        }

        public bool EndPrint()
        {
            _printing = false;
            return true;
        }

        public bool Close()
        {
            if (_printing) EndPrint();
            _template = null;
            _objects.Clear();
            return true;
        }

        private static string Escape(string s)
        {
            return (s ?? "").Replace("\\", "\\\\").Replace("\t", "\\t").Replace("\r", "\\r").Replace("\n", "\\n");
        }

        private sealed class LabelObject : IObject
        {
            public LabelObject(string name) { Name = name; }
            public string Name { get; }
            public string Text { get; set; } = "";
        }

        private sealed class LabelPrinter : IPrinter
        {
            public string PrinterName = "";
            public string Name => PrinterName;
            public int GetMediaId() { return 0; }
        }
    }
}
