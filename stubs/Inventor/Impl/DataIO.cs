// Stands in for the CAD host's flat-pattern data output (Autodesk Inventor
// SheetMetalComponentDefinition.DataIO, "FLAT PATTERN DXF?..." / "FLAT PATTERN DWG?...") and the
// flat pattern's body and bend results, from the part's flat pattern of the document file
// (Outline, Hole, BendLine; see DocumentReader.cs).
//
// WriteDataToFile(format, path) writes an ASCII DXF (also for DWG: the stand-in has no DWG
// writer, the file holds the same DXF text) in the document's length unit:
//   the outline as LINEs on OuterProfileLayer (default IV_OUTER_PROFILE),
//   the holes as CIRCLEs on InteriorProfilesLayer (default IV_INTERIOR_PROFILES),
//   the bend lines as LINEs on BendUpLayer / BendDownLayer (default IV_BEND / IV_BEND_DOWN),
// leaving out every layer named in InvisibleLayers; each layer is in the LAYER table with the
// format's "...LayerColor=r;g;b" as true colour. AcadVersion picks $ACADVER (2018 AC1032 ...
// R12 AC1009); RebaseGeometry=True moves the lower-left corner of the outline to 0,0.
// Group codes are right-aligned to three characters, as the host writes them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace Inventor.StandIn
{
    public partial class SheetMetalComponentDefinitionImpl
    {
        public DataIO DataIO => new FlatPatternDataIOImpl(this);
    }

    public partial class FlatPatternImpl
    {
        /// <summary>The flat body: one face, the sheet's top, over the outline's extent.</summary>
        public SurfaceBody Body
        {
            get
            {
                var body = new FlatBodyImpl(this);
                body.FaceList.Add(new FaceImpl(body, "flat-top", new[] { 0.0, 0.0, ThicknessValue }, new[] { 0.0, 0.0, 1.0 },
                    new[] { 1.0, 0.0, 0.0 }, new[] { MinX, MaxX }, new[] { MinY, MaxY }));
                return body;
            }
        }

        public SurfaceBodies SurfaceBodies => new SurfaceBodiesImpl(new List<SurfaceBodyImpl> { (SurfaceBodyImpl)Body });

        public FlatBendResults FlatBendResults => new FlatBendResultsImpl(BendLines.Select(b => (FlatBendResult)new FlatBendResultImpl(b)).ToList());
    }

    /// <summary>The flat pattern's body; its DataIO writes "ACIS SAT": an ACIS text header
    /// naming the part, then the outline, holes and bend lines (cm) as point records.</summary>
    public partial class FlatBodyImpl : SurfaceBodyImpl, SurfaceBody
    {
        public FlatBodyImpl(FlatPatternImpl flat) : base(flat.Definition, "Flat Pattern") { Flat = flat; }
        public FlatPatternImpl Flat { get; }
        public new DataIO DataIO => new FlatBodyDataIOImpl(this);
    }

    public partial class FlatBodyDataIOImpl : DataIO
    {
        private readonly FlatBodyImpl _body;
        public FlatBodyDataIOImpl(FlatBodyImpl body) { _body = body; }

        public void WriteDataToFile(string Format, string FullFileName)
        {
            if (Format != "ACIS SAT") throw new ArgumentException("Unsupported format: " + Format, nameof(Format));
            string N(double v) => v.ToString("R", CultureInfo.InvariantCulture);
            var f = _body.Flat;
            string name = Path.GetFileNameWithoutExtension(f.Definition.DocumentImpl.DisplayName);
            string product = "Inventor stand-in";
            var s = new StringBuilder();
            s.Append("700 0 1 0\n");
            s.Append("@" + product.Length + " " + product + " @" + name.Length + " " + name + " @24 " + DateTime.Now.ToString("ddd MMM dd HH:mm:ss yyyy", CultureInfo.InvariantCulture) + "\n");
            s.Append("10 9.9999999999999995e-007 1e-010\n");
            foreach (var p in f.Outline) s.Append("point $-1 " + N(p.X) + " " + N(p.Y) + " 0 #\n");
            foreach (var h in f.Holes) s.Append("circle $-1 " + N(h.X) + " " + N(h.Y) + " " + N(h.Diameter / 2) + " #\n");
            foreach (var b in f.BendLines) s.Append("bend $-1 " + N(b.X1) + " " + N(b.Y1) + " " + N(b.X2) + " " + N(b.Y2) + " #\n");
            s.Append("End-of-ACIS-data\n");
            string path = DocumentReader.NormalizePath(FullFileName);
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            File.WriteAllText(path, s.ToString(), new UTF8Encoding(false));
        }

    }

    public partial class FlatBendResultsImpl : FlatBendResults
    {
        private readonly List<FlatBendResult> _list;
        public FlatBendResultsImpl(List<FlatBendResult> list) { _list = list; }
        public int Count => _list.Count;
        public IEnumerator GetEnumerator() => _list.ToList().GetEnumerator();
    }

    /// <summary>A bend line of the flat pattern as a bend result (angle rad, radius cm).</summary>
    public partial class FlatBendResultImpl : FlatBendResult
    {
        public FlatBendResultImpl(FlatBendLine line) { Line = line; }
        public FlatBendLine Line { get; }
        public double Angle => Line.Angle;
        public double InnerRadius => Line.InnerRadius;
        public bool IsDirectionUp => Line.IsDirectionUp;
        public bool IsOnBottomFace => !Line.IsDirectionUp;
        public double kFactor => 0.44;
        // The stand-in keeps bend lines as coordinates, not as model edges.
        public Edge Edge => throw new NotImplementedException();
    }

    /// <summary>DataIO of a sheet-metal definition: writes the flat pattern as DXF.</summary>
    public partial class FlatPatternDataIOImpl : DataIO
    {
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        private readonly SheetMetalComponentDefinitionImpl _def;
        public FlatPatternDataIOImpl(SheetMetalComponentDefinitionImpl def) { _def = def; }

        public void WriteDataToFile(string Format, string FullFileName)
        {
            if (Format == null || !(Format.StartsWith("FLAT PATTERN DXF", StringComparison.OrdinalIgnoreCase) || Format.StartsWith("FLAT PATTERN DWG", StringComparison.OrdinalIgnoreCase)))
                throw new ArgumentException("Unsupported format: " + Format, nameof(Format));
            if (!_def.HasFlatPattern) throw new InvalidOperationException("The part has no flat pattern.");
            var flat = _def.FlatPatternImpl;
            var options = ParseOptions(Format);
            string path = DocumentReader.NormalizePath(FullFileName);
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            File.WriteAllText(path, WriteDxf(flat, options), new UTF8Encoding(false));
        }

        /// <summary>The "name=value" pairs after the "?" (names case-insensitive).</summary>
        public static Dictionary<string, string> ParseOptions(string format)
        {
            var result = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            int q = format.IndexOf('?');
            if (q < 0) return result;
            foreach (var pair in format.Substring(q + 1).Split('&'))
            {
                int eq = pair.IndexOf('=');
                if (eq > 0) result[pair.Substring(0, eq)] = pair.Substring(eq + 1);
            }
            return result;
        }

        private static string AcadVer(string version)
        {
            switch ((version ?? "").ToUpperInvariant())
            {
                case "R12": return "AC1009";
                case "2000": return "AC1015";
                case "2004": return "AC1018";
                case "2007": return "AC1021";
                case "2010": return "AC1024";
                case "2013": return "AC1027";
                default: return "AC1032";
            }
        }

        private string WriteDxf(FlatPatternImpl flat, Dictionary<string, string> o)
        {
            string Opt(string name, string fallback) => o.TryGetValue(name, out var v) && !string.IsNullOrEmpty(v) ? v : fallback;
            var invisible = new HashSet<string>(Opt("InvisibleLayers", "").Split(';').Select(s => s.Trim()).Where(s => s != ""), StringComparer.OrdinalIgnoreCase);

            // cm → the document's unit
            double scale = _def.DocumentImpl.UnitsOfMeasureImpl.LengthUnits == UnitsTypeEnum.kInchLengthUnits ? 1 / 2.54 : 10;
            bool rebase = string.Equals(Opt("RebaseGeometry", "False"), "True", StringComparison.OrdinalIgnoreCase);
            double dx = rebase ? -flat.MinX : 0, dy = rebase ? -flat.MinY : 0;
            string N(double cm, double shift) => Math.Round((cm + shift) * scale, 6).ToString(Inv);

            // (IV name, layer-name option, colour option) of each kind of geometry
            var outer = Layer("IV_OUTER_PROFILE", "OuterProfileLayer");
            var interior = Layer("IV_INTERIOR_PROFILES", "InteriorProfilesLayer");
            var bendUp = Layer("IV_BEND", "BendUpLayer");
            var bendDown = Layer("IV_BEND_DOWN", "BendDownLayer");
            (string Name, string Color, bool Visible) Layer(string ivName, string option) =>
                (Opt(option, ivName), Opt(option + "Color", null), !invisible.Contains(ivName));

            var entities = new List<(string Layer, string[] Pairs)>();
            if (outer.Visible)
                for (int i = 0; i < flat.Outline.Count; i++)
                {
                    var a = flat.Outline[i]; var b = flat.Outline[(i + 1) % flat.Outline.Count];
                    entities.Add(("LINE", new[] { outer.Name, N(a.X, dx), N(a.Y, dy), N(b.X, dx), N(b.Y, dy) }));
                }
            if (interior.Visible)
                foreach (var h in flat.Holes)
                    entities.Add(("CIRCLE", new[] { interior.Name, N(h.X, dx), N(h.Y, dy), Math.Round(h.Diameter / 2 * scale, 6).ToString(Inv) }));
            foreach (var bl in flat.BendLines)
            {
                var layer = bl.IsDirectionUp ? bendUp : bendDown;
                if (layer.Visible) entities.Add(("LINE", new[] { layer.Name, N(bl.X1, dx), N(bl.Y1, dy), N(bl.X2, dx), N(bl.Y2, dy) }));
            }

            var layers = new List<(string Name, string Color)>();
            foreach (var l in new[] { outer, interior, bendUp, bendDown })
                if (l.Visible && entities.Any(e => e.Pairs[0] == l.Name) && !layers.Any(x => x.Name == l.Name)) layers.Add((l.Name, l.Color));

            var s = new StringBuilder();
            int handle = 0x100;
            void P(string code, string value) { s.Append(code.PadLeft(3)).Append("\r\n").Append(value).Append("\r\n"); }
            string H() => (handle++).ToString("X");

            P("0", "SECTION"); P("2", "HEADER");
            P("9", "$ACADVER"); P("1", AcadVer(Opt("AcadVersion", "2018")));
            P("9", "$INSUNITS"); P("70", scale == 10 ? "4" : "1");
            int seedAt = s.Length;
            P("0", "ENDSEC");
            P("0", "SECTION"); P("2", "TABLES");
            P("0", "TABLE"); P("2", "LAYER"); P("70", layers.Count.ToString(Inv));
            P("0", "LAYER"); P("5", H()); P("2", "0"); P("70", "0"); P("62", "7"); P("6", "Continuous");
            foreach (var l in layers)
            {
                P("0", "LAYER"); P("5", H()); P("2", l.Name); P("70", "0"); P("62", "7"); P("6", "Continuous");
                var rgb = (l.Color ?? "").Split(';');
                if (rgb.Length == 3 && rgb.All(c => int.TryParse(c, out _)))
                    P("420", (int.Parse(rgb[0]) * 65536 + int.Parse(rgb[1]) * 256 + int.Parse(rgb[2])).ToString(Inv));
            }
            P("0", "ENDTAB");
            P("0", "ENDSEC");
            P("0", "SECTION"); P("2", "ENTITIES");
            foreach (var e in entities)
            {
                P("0", e.Layer); P("5", H()); P("8", e.Pairs[0]);
                P("10", e.Pairs[1]); P("20", e.Pairs[2]); P("30", "0.0");
                if (e.Layer == "LINE") { P("11", e.Pairs[3]); P("21", e.Pairs[4]); P("31", "0.0"); }
                else P("40", e.Pairs[3]);
            }
            P("0", "ENDSEC");
            P("0", "EOF");
            // the next free handle, written once all are given out
            var seed = new StringBuilder();
            seed.Append("  9\r\n$HANDSEED\r\n  5\r\n").Append(handle.ToString("X")).Append("\r\n");
            s.Insert(seedAt, seed.ToString());
            return s.ToString();
        }
    }
}
