// Stands in for the CAD host's drawing print manager (Autodesk Inventor DrawingPrintManager). A
// printer is a device the stand-in cannot reach, so SubmitPrint records the job instead: it appends
// it to a spool file named after the printer (<SpoolFolder>/<printer>.spool), with the drawing,
// the print settings and the sheets the job prints.
//
// Public API for the host, the tests and the other stand-in files:
//   DrawingPrintManagerImpl.SpoolFolder        the folder (default %TEMP%/InventorStandInSpool;
//                                              the environment variable INVENTOR_STANDIN_SPOOL
//                                              overrides it)
//   DrawingPrintManagerImpl.SpoolFile(printer) the spool file of one printer
//   DrawingPrintManagerImpl.LastJob            the text of the last job submitted by this manager
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace Inventor.StandIn
{
    public partial class DocumentImpl
    {
        private DrawingPrintManagerImpl _printManager;

        /// <summary>One print manager per document; its settings stay between prints.</summary>
        public DrawingPrintManager PrintManager => _printManager ?? (_printManager = new DrawingPrintManagerImpl(this));
    }

    public partial class DrawingPrintManagerImpl : DrawingPrintManager
    {
        public DrawingPrintManagerImpl(DocumentImpl document) { Document = document; }

        public DocumentImpl Document { get; }
        public bool AllColorsAsBlack { get; set; }
        public PrintColorModeEnum ColorMode { get; set; } = PrintColorModeEnum.kPrintDefaultColorMode;
        public int NumberOfCopies { get; set; } = 1;
        public PrintOrientationEnum Orientation { get; set; } = PrintOrientationEnum.kLandscapeOrientation;
        public PaperSizeEnum PaperSize { get; set; } = PaperSizeEnum.kPaperSizeA4;
        public string Printer { get; set; } = "";
        public PrintRangeEnum PrintRange { get; set; } = PrintRangeEnum.kPrintAllSheets;
        public PrintScaleModeEnum ScaleMode { get; set; } = PrintScaleModeEnum.kPrintBestFitScale;
        public string LastJob { get; private set; }

        public static string SpoolFolder
        {
            get
            {
                var folder = Environment.GetEnvironmentVariable("INVENTOR_STANDIN_SPOOL");
                return string.IsNullOrEmpty(folder) ? Path.Combine(Path.GetTempPath(), "InventorStandInSpool") : folder;
            }
        }

        public static string SpoolFile(string printer)
        {
            var name = new string((printer ?? "").Select(c => Path.GetInvalidFileNameChars().Contains(c) || c == '\\' || c == ':' ? '_' : c).ToArray());
            return Path.Combine(SpoolFolder, name + ".spool");
        }

        /// <summary>The sheets a job prints: all of them, or the active one.</summary>
        public List<SheetImpl> SheetsToPrint()
        {
            var sheets = Document.SheetsImpl;
            if (sheets == null || sheets.Count == 0) return new List<SheetImpl>();
            if (PrintRange == PrintRangeEnum.kPrintCurrentSheet) return new List<SheetImpl> { sheets.Active };
            return sheets.List.ToList();
        }

        /// <summary>Sends the job to the printer: without a printer name there is no device.</summary>
        public void SubmitPrint()
        {
            if (string.IsNullOrEmpty(Printer)) throw new InvalidOperationException("No printer is set.");
            var sheets = SheetsToPrint();
            var job = new StringBuilder();
            job.AppendLine("Job " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"));
            job.AppendLine("Document=" + Document.FullFileName);
            job.AppendLine("Printer=" + Printer);
            job.AppendLine("PaperSize=" + PaperSize);
            job.AppendLine("Orientation=" + Orientation);
            job.AppendLine("PrintRange=" + PrintRange);
            job.AppendLine("ScaleMode=" + ScaleMode);
            job.AppendLine("ColorMode=" + ColorMode);
            job.AppendLine("AllColorsAsBlack=" + AllColorsAsBlack);
            job.AppendLine("NumberOfCopies=" + NumberOfCopies);
            job.AppendLine("Sheets=" + sheets.Count);
            foreach (var s in sheets)
                job.AppendLine("Sheet=" + s.Name + "; " + s.SizeName + " " + s.OrientationName + "; views " + string.Join(", ", s.ViewsImpl.List.Select(v => v.Name)));
            job.AppendLine();
            Directory.CreateDirectory(SpoolFolder);
            File.AppendAllText(SpoolFile(Printer), job.ToString());
            LastJob = job.ToString();
        }
    }
}
