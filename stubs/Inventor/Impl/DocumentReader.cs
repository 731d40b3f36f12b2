// Stands in for the CAD host's document files: reads and writes the stand-in's own XML format
// under the host's extensions (.ipt part, .iam assembly, .idw drawing). Samples: stubs/samples/.
//
// FORMAT (one root element; lengths in millimetres, angles in degrees; the API hands out cm/rad):
//
// <InventorDocument kind="Part|Assembly|Drawing"          (default: from the file extension)
//                   subType="SheetMetal|Part|{GUID}"      (parts; SheetMetal = {9C464203-9BAE-11D3-8BAD-0060B0CE6BB4})
//                   lengthUnits="mm|in"                   (the document's length unit; default mm)
//                   bomStructure="Normal|Purchased|Phantom|Reference"   (optional)
//                   revisionId="{GUID}">                  (DatabaseRevisionId; new on every save)
//   <PropertySet name="Design Tracking Properties" id="{32853F0F-3444-11D1-9E93-0060B03C1CA6}">
//     <Property name="Part Number" id="5" type="String">BR-100</Property>
//   </PropertySet>                     type: String (default), Boolean, Double, Integer, Date (ISO 8601).
//                                      The four standard sets ("Inventor Summary Information",
//                                      "Inventor Document Summary Information", "Design Tracking
//                                      Properties", "Inventor User Defined Properties") always exist.
//                                      A String value "=...<Name>..." is a formula (Property.Value
//                                      fills in that property's or parameter's value).
//   <Interest id="{GUID}"/>            DocumentInterests (e.g. frame-generator parts)
//   <Material name="Steel" density="7.85"/>                 (g/cm3)
//   <MassProperties volume="47124"/>   (mm3; parts other than sheet metal: mass = volume x density;
//                                      sheet metal computes it from flat area and thickness)
//   <Parameters>
//     <Parameter name="Thickness" expression="2 mm" units="mm" exposed="false" comment=""
//                precision="Zero|One|Two" trailingZeros="true" showUnits="true" formatUnits=""/>
//     <UserParameter name="G_L" expression="120 mm" units="mm" exposed="true" .../>
//   </Parameters>
//   <SheetMetal thickness="Thickness" hasFlatPattern="true" multipleBodies="false">
//     <FlatPattern>                    the unfolded geometry (Unfold() makes it the flat pattern)
//       <Outline><Point x="0" y="0"/>...</Outline>          closed polygon; Length/Width = its extent in x/y
//       <Hole x="20" y="20" diameter="8"/>
//       <BendLine x1="0" y1="40" x2="120" y2="40" direction="Up|Down" angle="90" innerRadius="2"/>
//     </FlatPattern>
//   </SheetMetal>
//   <Occurrence name="Bracket:1" file="Bracket.ipt" x="0" y="0" z="0" suppressed="false"
//               bomStructure="..."/>   assemblies; file relative to this file's folder
//   <Sheet name="Sheet:1" size="A3" orientation="Landscape|Portrait" width="420" height="297">
//     <View name="VIEW1" model="Bracket.ipt" scale="1" orientation="Front"/>
//   </Sheet>                           drawings; the first sheet is the active one
// </InventorDocument>
//
// Opening a document opens the documents it refers to (invisible). Save writes the same format
// back; elements the reader does not know are kept as they were. Other stand-in files extend the
// format with static methods (DocumentImpl doc, XElement root) marked [XmlReadHook] (called after
// reading) or [XmlWriteHook] (called before the root is written; add or replace elements there).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Xml.Linq;

namespace Inventor.StandIn
{
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class XmlReadHookAttribute : System.Attribute { }

    [AttributeUsage(AttributeTargets.Method)]
    public sealed class XmlWriteHookAttribute : System.Attribute { }

    public static partial class DocumentReader
    {
        private static readonly string[] Known = { "PropertySet", "Interest", "Material", "MassProperties", "Parameters", "SheetMetal", "Occurrence", "Sheet" };
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        /// <summary>Full path with the platform's separator ("\" in a path from the code maps to "/").</summary>
        public static string NormalizePath(string path)
        {
            if (Path.DirectorySeparatorChar != '\\') path = path.Replace('\\', Path.DirectorySeparatorChar);
            return Path.GetFullPath(path);
        }

        /// <summary>Reads a document file and adds it (and the documents it refers to) to the
        /// application's documents, invisible.</summary>
        public static DocumentImpl Read(InventorApplication app, string fileName, bool skipUnresolved)
        {
            string path = NormalizePath(fileName);
            if (!File.Exists(path)) throw new FileNotFoundException("The file " + fileName + " was not found.", path);
            var root = XDocument.Load(path).Root;
            if (root == null || root.Name != "InventorDocument") throw new InvalidDataException(path + " is not a stand-in document.");

            string kind = (string)root.Attribute("kind") ?? KindOf(path);
            DocumentImpl doc;
            switch (kind)
            {
                case "Part":
                    string sub = (string)root.Attribute("subType") ?? "Part";
                    doc = new PartDocumentImpl(app, sub == "SheetMetal" ? SubTypeIds.SheetMetal : sub == "Part" ? SubTypeIds.Part : sub);
                    break;
                case "Assembly": doc = new AssemblyDocumentImpl(app); break;
                case "Drawing": doc = new DrawingDocumentImpl(app); break;
                default: throw new InvalidDataException(path + ": unknown document kind " + kind + ".");
            }
            doc.FullFileName = path;
            doc.Xml = root;
            app.DocumentsImpl.List.Add(doc);
            try
            {
                ReadInto(doc, root, skipUnresolved);
                foreach (var hook in Hooks<XmlReadHookAttribute>()) hook.Invoke(null, new object[] { doc, root });
            }
            catch
            {
                app.DocumentsImpl.List.Remove(doc);
                throw;
            }
            doc.Dirty = false;
            return doc;
        }

        private static string KindOf(string path)
        {
            switch (Path.GetExtension(path).ToLowerInvariant())
            {
                case ".ipt": return "Part";
                case ".iam": return "Assembly";
                case ".idw": case ".dwg": return "Drawing";
                default: return "";
            }
        }

        private static void ReadInto(DocumentImpl doc, XElement root, bool skipUnresolved)
        {
            doc.UnitsOfMeasureImpl.LengthUnits = Units.Parse((string)root.Attribute("lengthUnits") ?? "mm");
            doc.DatabaseRevisionId = (string)root.Attribute("revisionId") ?? doc.DatabaseRevisionId;

            foreach (var e in root.Elements("PropertySet"))
            {
                string name = (string)e.Attribute("name");
                string id = (string)e.Attribute("id");
                var set = doc.PropertySetsImpl.Find(id ?? name) ?? doc.PropertySetsImpl.Find(name);
                if (set == null) { doc.PropertySetsImpl.Add(name, id); set = doc.PropertySetsImpl.Find(name); }
                foreach (var p in e.Elements("Property"))
                    set.Add(ParseValue((string)p.Attribute("type") ?? "String", p.Value), (string)p.Attribute("name"), (int?)p.Attribute("id") ?? 0);
            }
            foreach (var e in root.Elements("Interest")) doc.InterestsImpl.ClientIds.Add((string)e.Attribute("id"));

            if (doc is PartDocumentImpl part) ReadPart(part, root);
            else if (doc is AssemblyDocumentImpl assembly) ReadAssembly(assembly, root, skipUnresolved);
            else if (doc is DrawingDocumentImpl drawing) ReadDrawing(drawing, root, skipUnresolved);
        }

        private static void ReadPart(PartDocumentImpl part, XElement root)
        {
            var def = part.Definition;
            def.BOMStructureValue = ParseBom((string)root.Attribute("bomStructure"));
            var mat = root.Element("Material");
            if (mat != null) def.MaterialImpl = new MaterialImpl((string)mat.Attribute("name"), (double?)mat.Attribute("density") ?? 1.0);

            var massProps = root.Element("MassProperties");
            if (massProps != null) def.VolumeFromFile = ((double?)massProps.Attribute("volume") ?? 0) / 1000.0;

            var pars = root.Element("Parameters");
            if (pars != null)
                foreach (var e in pars.Elements())
                {
                    string name = (string)e.Attribute("name");
                    string units = (string)e.Attribute("units") ?? "mm";
                    ParameterImpl p = e.Name == "UserParameter" ? new UserParameterImpl(part, name, units) : new ParameterImpl(part, name, units);
                    p.Comment = (string)e.Attribute("comment") ?? "";
                    p.CustomPropertyFormatImpl.Load(ParsePrecision((string)e.Attribute("precision")),
                        (bool?)e.Attribute("trailingZeros") ?? true, (bool?)e.Attribute("showUnits") ?? true, (string)e.Attribute("formatUnits"));
                    if (p is UserParameterImpl) def.ParametersImpl.UserParametersImpl.List.Add(p); else def.ParametersImpl.Model.Add(p);
                    p.Load((string)e.Attribute("expression") ?? "0", (bool?)e.Attribute("exposed") ?? false);
                    if (p.ExposedAsProperty)
                    {
                        var prop = part.PropertySetsImpl.Custom.Find(name);
                        if (prop != null) prop.ExposedFrom = p;
                    }
                }

            var sm = root.Element("SheetMetal");
            if (def is SheetMetalComponentDefinitionImpl smDef && sm != null)
            {
                smDef.ThicknessParameterName = (string)sm.Attribute("thickness") ?? "Thickness";
                smDef.HasFlatPattern = (bool?)sm.Attribute("hasFlatPattern") ?? false;
                smDef.HasMultipleSolidBodies = (bool?)sm.Attribute("multipleBodies") ?? false;
                var fp = sm.Element("FlatPattern");
                if (fp != null)
                {
                    var flat = smDef.FlatPatternImpl;
                    foreach (var pt in fp.Elements("Outline").Elements("Point"))
                        flat.Outline.Add(new FlatPoint(Mm(pt, "x"), Mm(pt, "y")));
                    foreach (var h in fp.Elements("Hole"))
                        flat.Holes.Add(new FlatHole { X = Mm(h, "x"), Y = Mm(h, "y"), Diameter = Mm(h, "diameter") });
                    foreach (var b in fp.Elements("BendLine"))
                        flat.BendLines.Add(new FlatBendLine
                        {
                            X1 = Mm(b, "x1"), Y1 = Mm(b, "y1"), X2 = Mm(b, "x2"), Y2 = Mm(b, "y2"),
                            IsDirectionUp = !string.Equals((string)b.Attribute("direction"), "Down", StringComparison.OrdinalIgnoreCase),
                            Angle = ((double?)b.Attribute("angle") ?? 90) * Math.PI / 180,
                            InnerRadius = Mm(b, "innerRadius"),
                        });
                }
            }
        }

        private static void ReadAssembly(AssemblyDocumentImpl asm, XElement root, bool skipUnresolved)
        {
            asm.Definition.BOMStructureValue = ParseBom((string)root.Attribute("bomStructure"));
            string folder = Path.GetDirectoryName(asm.FullFileName);
            foreach (var e in root.Elements("Occurrence"))
            {
                var refDoc = OpenReference(asm, folder, (string)e.Attribute("file"), skipUnresolved);
                if (refDoc == null) continue;
                var occ = new ComponentOccurrenceImpl(asm, null, (string)e.Attribute("name") ?? (Path.GetFileNameWithoutExtension(refDoc.FullFileName) + ":" + (asm.Definition.OccurrencesImpl.Count + 1)), refDoc)
                {
                    FileAsWritten = (string)e.Attribute("file"),
                    Position = new[] { Mm(e, "x"), Mm(e, "y"), Mm(e, "z") },
                    Suppressed = (bool?)e.Attribute("suppressed") ?? false,
                    BOMStructureValue = ParseBom((string)e.Attribute("bomStructure")),
                };
                asm.Definition.OccurrencesImpl.List.Add(occ);
            }
        }

        private static void ReadDrawing(DrawingDocumentImpl dwg, XElement root, bool skipUnresolved)
        {
            string folder = Path.GetDirectoryName(dwg.FullFileName);
            foreach (var e in root.Elements("Sheet"))
            {
                var sheet = new SheetImpl(dwg, (string)e.Attribute("name") ?? ("Sheet:" + (dwg.SheetsImpl.Count + 1)))
                {
                    SizeName = (string)e.Attribute("size") ?? "A4",
                    OrientationName = (string)e.Attribute("orientation") ?? "Landscape",
                };
                var (w, h) = SheetSize(sheet.SizeName, sheet.OrientationName);
                sheet.Width = e.Attribute("width") != null ? Mm(e, "width") : w;
                sheet.Height = e.Attribute("height") != null ? Mm(e, "height") : h;
                foreach (var v in e.Elements("View"))
                {
                    var model = OpenReference(dwg, folder, (string)v.Attribute("model"), skipUnresolved);
                    if (model == null) continue;
                    sheet.ViewsImpl.List.Add(new DrawingViewImpl(sheet, (string)v.Attribute("name") ?? ("VIEW" + (sheet.ViewsImpl.Count + 1)), model)
                    {
                        ModelAsWritten = (string)v.Attribute("model"),
                        Scale = (double?)v.Attribute("scale") ?? 1,
                        Orientation = (string)v.Attribute("orientation") ?? "Front",
                    });
                }
                dwg.SheetsImpl.List.Add(sheet);
            }
        }

        /// <summary>Sheet size in cm for the size names the samples use (ISO A0-A4), oriented.</summary>
        public static (double Width, double Height) SheetSize(string size, string orientation)
        {
            double w, h;
            switch ((size ?? "").ToUpperInvariant())
            {
                case "A0": w = 118.9; h = 84.1; break;
                case "A1": w = 84.1; h = 59.4; break;
                case "A2": w = 59.4; h = 42.0; break;
                case "A3": w = 42.0; h = 29.7; break;
                // Any size name other than A0 to A3 falls back to A4 in this stub, including the
                // ANSI and other sheet sizes Inventor offers, unless the Sheet element gives its
                // own width and height.
                default: w = 29.7; h = 21.0; break;
            }
            return string.Equals(orientation, "Portrait", StringComparison.OrdinalIgnoreCase) ? (h, w) : (w, h);
        }

        private static DocumentImpl OpenReference(DocumentImpl owner, string folder, string file, bool skipUnresolved)
        {
            if (string.IsNullOrEmpty(file)) return null;
            string path = NormalizePath(Path.IsPathRooted(file) ? file : Path.Combine(folder, file.Replace('\\', Path.DirectorySeparatorChar)));
            if (!File.Exists(path))
            {
                if (skipUnresolved) return null;
                throw new FileNotFoundException(owner.FullFileName + " refers to " + file + ", which was not found.", path);
            }
            var doc = owner.Application.DocumentsImpl.OpenReference(path, skipUnresolved);
            if (!owner.References.Contains(doc)) owner.References.Add(doc);
            return doc;
        }

        // ------------------------------------------------------------------ writing

        /// <summary>Writes the document to the file in the format above.</summary>
        public static void Write(DocumentImpl doc, string path)
        {
            var root = new XElement("InventorDocument");
            root.SetAttributeValue("kind", doc is PartDocumentImpl ? "Part" : doc is AssemblyDocumentImpl ? "Assembly" : "Drawing");
            if (doc is PartDocumentImpl)
                root.SetAttributeValue("subType", doc.SubTypeId == SubTypeIds.SheetMetal ? "SheetMetal" : doc.SubTypeId == SubTypeIds.Part ? "Part" : doc.SubTypeId);
            root.SetAttributeValue("lengthUnits", doc.UnitsOfMeasureImpl.LengthUnitName);
            root.SetAttributeValue("revisionId", doc.DatabaseRevisionId);

            foreach (var set in doc.PropertySetsImpl.List)
                root.Add(new XElement("PropertySet", new XAttribute("name", set.Name), new XAttribute("id", set.InternalName),
                    set.List.Select(p => new XElement("Property", new XAttribute("name", p.Name), new XAttribute("id", p.PropId),
                        new XAttribute("type", TypeName(p.RawValue)), FormatValue(p.RawValue)))));
            foreach (var id in doc.InterestsImpl.ClientIds) root.Add(new XElement("Interest", new XAttribute("id", id)));

            string folder = Path.GetDirectoryName(path);
            if (doc is PartDocumentImpl part) WritePart(part, root);
            else if (doc is AssemblyDocumentImpl asm)
            {
                if (asm.Definition.BOMStructureValue.HasValue) root.SetAttributeValue("bomStructure", BomName(asm.Definition.BOMStructureValue.Value));
                foreach (var o in asm.Definition.OccurrencesImpl.List)
                {
                    var e = new XElement("Occurrence", new XAttribute("name", o.Name), new XAttribute("file", RelativeFile(folder, o.FileAsWritten, o.ReferencedDocument)));
                    if (o.Position.Any(v => v != 0))
                    {
                        e.SetAttributeValue("x", ToMm(o.Position[0])); e.SetAttributeValue("y", ToMm(o.Position[1])); e.SetAttributeValue("z", ToMm(o.Position[2]));
                    }
                    if (o.Suppressed) e.SetAttributeValue("suppressed", "true");
                    if (o.BOMStructureValue.HasValue) e.SetAttributeValue("bomStructure", BomName(o.BOMStructureValue.Value));
                    root.Add(e);
                }
            }
            else if (doc is DrawingDocumentImpl dwg)
            {
                foreach (var s in dwg.SheetsImpl.List)
                    root.Add(new XElement("Sheet", new XAttribute("name", s.Name), new XAttribute("size", s.SizeName),
                        new XAttribute("orientation", s.OrientationName), new XAttribute("width", ToMm(s.Width)), new XAttribute("height", ToMm(s.Height)),
                        s.ViewsImpl.List.Select(v => new XElement("View", new XAttribute("name", v.Name),
                            new XAttribute("model", RelativeFile(folder, v.ModelAsWritten, v.Model)),
                            new XAttribute("scale", v.Scale.ToString(Inv)), new XAttribute("orientation", v.Orientation)))));
            }

            // Elements other stand-in files keep in the document.
            if (doc.Xml != null)
                foreach (var e in doc.Xml.Elements().Where(e => !Known.Contains(e.Name.LocalName)))
                    root.Add(new XElement(e));
            foreach (var hook in Hooks<XmlWriteHookAttribute>()) hook.Invoke(null, new object[] { doc, root });

            var settings = new System.Xml.XmlWriterSettings { Indent = true, Encoding = new UTF8Encoding(false) };
            using (var w = System.Xml.XmlWriter.Create(path, settings)) new XDocument(root).Save(w);
            if (path == doc.FullFileName) doc.Xml = root;
        }

        private static void WritePart(PartDocumentImpl part, XElement root)
        {
            var def = part.Definition;
            if (def.BOMStructureValue.HasValue) root.SetAttributeValue("bomStructure", BomName(def.BOMStructureValue.Value));
            root.Add(new XElement("Material", new XAttribute("name", def.MaterialImpl.Name ?? ""), new XAttribute("density", def.MaterialImpl.Density.ToString(Inv))));
            if (def.VolumeFromFile > 0) root.Add(new XElement("MassProperties", new XAttribute("volume", Units.Number(def.VolumeFromFile * 1000))));
            root.Add(new XElement("Parameters", def.ParametersImpl.All.Select(p =>
            {
                var f = p.CustomPropertyFormatImpl;
                var e = new XElement(p is UserParameterImpl ? "UserParameter" : "Parameter",
                    new XAttribute("name", p.Name), new XAttribute("expression", p.Expression), new XAttribute("units", p.Units),
                    new XAttribute("exposed", p.ExposedAsProperty ? "true" : "false"), new XAttribute("comment", p.Comment ?? ""),
                    new XAttribute("precision", PrecisionName(f.Precision)), new XAttribute("trailingZeros", f.ShowTrailingZeros ? "true" : "false"),
                    new XAttribute("showUnits", f.ShowUnitsString ? "true" : "false"));
                if (!string.IsNullOrEmpty(f.Units)) e.SetAttributeValue("formatUnits", f.Units);
                return e;
            })));
            if (def is SheetMetalComponentDefinitionImpl sm)
            {
                var flat = sm.FlatPatternImpl;
                root.Add(new XElement("SheetMetal", new XAttribute("thickness", sm.ThicknessParameterName),
                    new XAttribute("hasFlatPattern", sm.HasFlatPattern ? "true" : "false"),
                    new XAttribute("multipleBodies", sm.HasMultipleSolidBodies ? "true" : "false"),
                    new XElement("FlatPattern",
                        new XElement("Outline", flat.Outline.Select(p => new XElement("Point", new XAttribute("x", ToMm(p.X)), new XAttribute("y", ToMm(p.Y))))),
                        flat.Holes.Select(h => new XElement("Hole", new XAttribute("x", ToMm(h.X)), new XAttribute("y", ToMm(h.Y)), new XAttribute("diameter", ToMm(h.Diameter)))),
                        flat.BendLines.Select(b => new XElement("BendLine", new XAttribute("x1", ToMm(b.X1)), new XAttribute("y1", ToMm(b.Y1)),
                            new XAttribute("x2", ToMm(b.X2)), new XAttribute("y2", ToMm(b.Y2)), new XAttribute("direction", b.IsDirectionUp ? "Up" : "Down"),
                            new XAttribute("angle", Units.Number(b.Angle * 180 / Math.PI)), new XAttribute("innerRadius", ToMm(b.InnerRadius)))))));
            }
        }

        private static string RelativeFile(string folder, string asWritten, DocumentImpl doc)
        {
            if (!string.IsNullOrEmpty(asWritten))
            {
                string resolved = NormalizePath(Path.IsPathRooted(asWritten) ? asWritten : Path.Combine(folder, asWritten.Replace('\\', Path.DirectorySeparatorChar)));
                if (DocumentsImpl.PathEquals(resolved, doc.FullFileName)) return asWritten;
            }
            var from = new Uri(folder.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar);
            var rel = Uri.UnescapeDataString(from.MakeRelativeUri(new Uri(doc.FullFileName)).ToString());
            return Path.IsPathRooted(rel) ? doc.FullFileName : rel;
        }

        // ------------------------------------------------------------------ values

        private static double Mm(XElement e, string attribute) => ((double?)e.Attribute(attribute) ?? 0) / 10.0;
        private static string ToMm(double cm) => Units.Number(cm * 10);

        private static object ParseValue(string type, string text)
        {
            switch (type)
            {
                case "Boolean": return bool.Parse(text);
                case "Double": return double.Parse(text, Inv);
                case "Integer": return int.Parse(text, Inv);
                case "Date": return DateTime.Parse(text, Inv, DateTimeStyles.RoundtripKind);
                default: return text;
            }
        }

        private static string TypeName(object value)
        {
            switch (value)
            {
                case bool _: return "Boolean";
                case double _: case float _: case decimal _: return "Double";
                case int _: case short _: case long _: case byte _: return "Integer";
                case DateTime _: return "Date";
                default: return "String";
            }
        }

        private static string FormatValue(object value)
        {
            switch (value)
            {
                case null: return "";
                case bool b: return b ? "true" : "false";
                case DateTime d: return d.ToString("o", Inv);
                case IFormattable f: return f.ToString(null, Inv);
                default: return value.ToString();
            }
        }

        private static BOMStructureEnum? ParseBom(string name)
        {
            if (string.IsNullOrEmpty(name)) return null;
            return Enum.TryParse("k" + name + "BOMStructure", out BOMStructureEnum v) ? v : BOMStructureEnum.kNormalBOMStructure;
        }

        private static string BomName(BOMStructureEnum v)
        {
            string s = v.ToString();
            return s.StartsWith("k") && s.EndsWith("BOMStructure") ? s.Substring(1, s.Length - 1 - "BOMStructure".Length) : "Normal";
        }

        private static CustomPropertyPrecisionEnum ParsePrecision(string name)
        {
            switch (name)
            {
                case "Zero": return CustomPropertyPrecisionEnum.kZeroDecimalPlacePrecision;
                case "One": return CustomPropertyPrecisionEnum.kOneDecimalPlacePrecision;
                default: return CustomPropertyPrecisionEnum.kTwoDecimalPlacesPrecision;
            }
        }

        private static string PrecisionName(CustomPropertyPrecisionEnum p) =>
            p == CustomPropertyPrecisionEnum.kZeroDecimalPlacePrecision ? "Zero" : p == CustomPropertyPrecisionEnum.kOneDecimalPlacePrecision ? "One" : "Two";

        private static List<MethodInfo> _readHooks, _writeHooks;
        private static List<MethodInfo> Hooks<T>() where T : System.Attribute
        {
            ref var cache = ref (typeof(T) == typeof(XmlReadHookAttribute) ? ref _readHooks : ref _writeHooks);
            if (cache == null)
                cache = typeof(DocumentReader).Assembly.GetTypes()
                    .SelectMany(t => t.GetMethods(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static))
                    .Where(m => m.GetCustomAttribute<T>() != null).ToList();
            return cache;
        }
    }
}
