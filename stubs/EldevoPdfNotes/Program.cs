// Stands in for the Publish Tool's PDF helper "Lib\EldevoPdfNotes.exe" (not in the tree), as the
// export dialog starts it (frmSheetMetalExport.PdfFromDrawings.vb), with PdfPig:
//   EldevoPdfNotes "<file.pdf>" "<notes>" False   stamps the notes on every page of the PDF, in place.
//       notes: rows joined by ";", each row the PdfNotes.xml columns joined by ",":
//       Active, text (the property already replaced by its value), FontSize (pt), FontColor (ACI),
//       FontPosX, FontPosY (mm from the page's lower-left corner), TextPrefix, TextSuffix,
//       TextAlignment (Left/Center/Right), FontFamily (written in Helvetica, the standard font).
//   EldevoPdfNotes "<out.pdf>" "<a.pdf;b.pdf;...>" True   merges the PDFs, in order, into out.pdf.
// Exit code 0, or 1 with the reason on standard error.
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using UglyToad.PdfPig;
using UglyToad.PdfPig.Core;
using UglyToad.PdfPig.Fonts.Standard14Fonts;
using UglyToad.PdfPig.Writer;

namespace EldevoPdfNotes
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            // Started as "...\Lib\EldevoPdfNotes.exe" on a "/" system, the runtime looks for the
            // libraries beside the unmapped path; they lie beside the exe.
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) =>
            {
                string dir = Path.GetDirectoryName(Norm(typeof(Program).Assembly.Location));
                string dll = Path.Combine(dir, new System.Reflection.AssemblyName(e.Name).Name + ".dll");
                return File.Exists(dll) ? System.Reflection.Assembly.LoadFrom(dll) : null;
            };
            return Run(args);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static int Run(string[] args)
        {
            try
            {
                if (args.Length < 3) throw new ArgumentException("Usage: EldevoPdfNotes \"<pdf>\" \"<notes | pdf list>\" True|False");
                if (bool.Parse(args[2])) Merge(args[0], args[1].Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries));
                else Stamp(args[0], args[1]);
                return 0;
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine(ex.Message);
                return 1;
            }
        }

        private static string Norm(string path) => Path.GetFullPath(Path.DirectorySeparatorChar == '\\' ? path : path.Replace('\\', '/'));

        public static void Merge(string target, string[] sources)
        {
            var bytes = PdfMerger.Merge(sources.Select(Norm).ToArray());
            File.WriteAllBytes(Norm(target), bytes);
        }

        public static void Stamp(string file, string notes)
        {
            file = Norm(file);
            var rows = notes.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Select(r => r.Split(',')).ToList();
            byte[] result;
            using (var source = PdfDocument.Open(File.ReadAllBytes(file)))
            {
                var builder = new PdfDocumentBuilder();
                var font = builder.AddStandard14Font(Standard14Font.Helvetica);
                for (int p = 1; p <= source.NumberOfPages; p++)
                {
                    var page = builder.AddPage(source, p);
                    foreach (var c in rows)
                    {
                        if (c.Length < 8 || !bool.TryParse(c[0], out bool active) || !active) continue;
                        string text = c[6] + c[1] + c[7];
                        double size = Num(c[2], 10);
                        double x = Num(c[4], 10) / 25.4 * 72, y = Num(c[5], 10) / 25.4 * 72;
                        double width = text.Length * size * 0.5;
                        string align = c.Length > 8 ? c[8] : "Left";
                        if (align == "Center") x -= width / 2;
                        else if (align == "Right") x -= width;
                        page.AddText(text, size, new PdfPoint(x, y), font);
                    }
                }
                result = builder.Build();
            }
            File.WriteAllBytes(file, result);
        }

        private static double Num(string s, double fallback) =>
            double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out var v) ? v : fallback;
    }
}
