// Stands in for the CAD host's drawing creation (Autodesk Inventor): a new drawing from its
// template (Documents.Add reads the template's sheets, see DocumentReader.ReadTemplate), the
// sheet's border, base views placed on a sheet, a view's drawing curves and bend notes on them.
//
// Format additions (the format is described at the top of DocumentReader.cs), inside <Sheet>:
//   <Border left="20" bottom="10" right="10" top="10"/>  the border's margins in mm; a sheet
//                                                       without it has no border (Border = null)
//   <View ... x="120" y="150" style="HiddenLineRemoved"/>  view centre on the sheet (mm) and style;
//                                                       orientation "FlatPattern" = the unfolded part
//   <BendNote view="VIEW1" text="UP 90° R 2 mm"/>       a bend note on a view's bend line
//   <GeneralNote x="60" y="120" text="120 x 80 mm"/>    a note placed on the sheet (mm)
//   <PartsList view="VIEW1" style="Parts List" x="410" y="287"/>   a parts list of a view's model
// and at the top level of a drawing (a template): <PartsListStyle name="Parts List"/>, the
// parts-list styles of DrawingDocument.StylesManager.PartsListStyles.
//
// Drawing curves: the stand-in knows a part's geometry only through its flat pattern, so a view
// of the flat pattern lists one curve per bend line (kBendUpEdge / kBendDownEdge); other views
// list none.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace Inventor.StandIn
{
    public static partial class DocumentReader
    {
        /// <summary>Reads a template file into a new document (its sheets, properties and the
        /// elements other stand-in files keep); the document stays unsaved, without a file name.</summary>
        public static void ReadTemplate(DocumentImpl doc, string templateFileName)
        {
            string path = NormalizePath(templateFileName);
            if (!File.Exists(path)) throw new FileNotFoundException("The template " + templateFileName + " was not found.", path);
            var root = XDocument.Load(path).Root;
            if (root == null || root.Name != "InventorDocument") throw new InvalidDataException(path + " is not a stand-in document.");
            // Views in a template refer to models relative to the template's folder.
            doc.FullFileName = path;
            try
            {
                ReadInto(doc, root, true);
                foreach (var hook in Hooks<XmlReadHookAttribute>()) hook.Invoke(null, new object[] { doc, root });
            }
            finally
            {
                doc.FullFileName = "";
            }
            doc.Xml = root;
        }

        [XmlReadHook]
        private static void ReadDrawingExtras(DocumentImpl doc, XElement root)
        {
            if (!(doc is DrawingDocumentImpl dwg)) return;
            var elements = root.Elements("Sheet").ToList();
            for (int i = 0; i < elements.Count && i < dwg.SheetsImpl.List.Count; i++)
            {
                var e = elements[i];
                var sheet = dwg.SheetsImpl.List[i];
                var b = e.Element("Border");
                if (b != null) sheet.BorderImpl = new BorderImpl(sheet, Mm(b, "left"), Mm(b, "bottom"), Mm(b, "right"), Mm(b, "top"));
                foreach (var v in e.Elements("View"))
                {
                    var view = sheet.ViewsImpl.List.FirstOrDefault(x => x.Name == (string)v.Attribute("name"));
                    if (view == null) continue;
                    if (v.Attribute("x") != null) view.Position = new Point2dImpl(Mm(v, "x"), Mm(v, "y"));
                    view.Style = (string)v.Attribute("style") ?? "HiddenLineRemoved";
                }
                foreach (var n in e.Elements("BendNote"))
                    sheet.DrawingNotesImpl.BendNotesImpl.List.Add(new BendNoteImpl((string)n.Attribute("view"), (string)n.Attribute("text")));
                foreach (var n in e.Elements("GeneralNote"))
                    sheet.DrawingNotesImpl.GeneralNotesImpl.List.Add(new GeneralNoteImpl(new Point2dImpl(Mm(n, "x"), Mm(n, "y")), (string)n.Attribute("text")));
                foreach (var n in e.Elements("PartsList"))
                    sheet.PartsListsImpl.List.Add(new PartsListImpl(sheet, (string)n.Attribute("view"), new Point2dImpl(Mm(n, "x"), Mm(n, "y")))
                    { Style = new PartsListStyleImpl((string)n.Attribute("style")) });
            }
            foreach (var st in root.Elements("PartsListStyle"))
                dwg.StylesManagerImpl.PartsListStylesImpl.List.Add(new PartsListStyleImpl((string)st.Attribute("name")));
        }

        [XmlWriteHook]
        private static void WriteDrawingExtras(DocumentImpl doc, XElement root)
        {
            if (!(doc is DrawingDocumentImpl dwg)) return;
            var elements = root.Elements("Sheet").ToList();
            for (int i = 0; i < elements.Count && i < dwg.SheetsImpl.List.Count; i++)
            {
                var e = elements[i];
                var sheet = dwg.SheetsImpl.List[i];
                var b = sheet.BorderImpl;
                if (b != null)
                    e.AddFirst(new XElement("Border", new XAttribute("left", ToMm(b.Left)), new XAttribute("bottom", ToMm(b.Bottom)),
                        new XAttribute("right", ToMm(b.Right)), new XAttribute("top", ToMm(b.Top))));
                foreach (var v in e.Elements("View"))
                {
                    var view = sheet.ViewsImpl.List.FirstOrDefault(x => x.Name == (string)v.Attribute("name"));
                    if (view?.Position == null) continue;
                    v.SetAttributeValue("x", ToMm(view.Position.X));
                    v.SetAttributeValue("y", ToMm(view.Position.Y));
                    v.SetAttributeValue("style", view.Style);
                }
                foreach (var n in sheet.DrawingNotesImpl.BendNotesImpl.List)
                    e.Add(new XElement("BendNote", new XAttribute("view", n.ViewName), new XAttribute("text", n.Text ?? "")));
                foreach (var n in sheet.DrawingNotesImpl.GeneralNotesImpl.List)
                    e.Add(new XElement("GeneralNote", new XAttribute("x", ToMm(n.Position.X)), new XAttribute("y", ToMm(n.Position.Y)), new XAttribute("text", n.Text ?? "")));
                foreach (var p in sheet.PartsListsImpl.List)
                    e.Add(new XElement("PartsList", new XAttribute("view", p.ViewName), new XAttribute("style", (p.Style as PartsListStyleImpl)?.Name ?? ""),
                        new XAttribute("x", ToMm(p.Position.X)), new XAttribute("y", ToMm(p.Position.Y))));
            }
        }
    }

    public partial class SheetImpl
    {
        /// <summary>The border, null when the sheet has none.</summary>
        public BorderImpl BorderImpl { get; set; }
        public Border Border => BorderImpl;
        private DrawingNotesImpl _notes;
        public DrawingNotesImpl DrawingNotesImpl => _notes ?? (_notes = new DrawingNotesImpl(this));
        public DrawingNotes DrawingNotes => DrawingNotesImpl;
        private PartsListsImpl _partsLists;
        public PartsListsImpl PartsListsImpl => _partsLists ?? (_partsLists = new PartsListsImpl(this));
        public PartsListsImpl PartsLists => PartsListsImpl;
    }

    public partial class DrawingDocumentImpl
    {
        private StylesManagerImpl _styles;
        public StylesManagerImpl StylesManagerImpl => _styles ?? (_styles = new StylesManagerImpl());
        public StylesManagerImpl StylesManager => StylesManagerImpl;
    }

    /// <summary>A drawing's styles: only the parts-list styles (from its template).</summary>
    public partial class StylesManagerImpl
    {
        public PartsListStylesImpl PartsListStylesImpl { get; } = new PartsListStylesImpl();
        public PartsListStylesImpl PartsListStyles => PartsListStylesImpl;
    }

    public partial class PartsListStylesImpl : IEnumerable
    {
        public List<PartsListStyleImpl> List { get; } = new List<PartsListStyleImpl>();
        public int Count => List.Count;
        public PartsListStyleImpl this[int Index] => List[Index - 1];
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class PartsListStyleImpl
    {
        public PartsListStyleImpl(string name) { Name = name ?? ""; }
        public string Name { get; }
    }

    public partial class PartsListsImpl : IEnumerable
    {
        public PartsListsImpl(SheetImpl sheet) { Sheet = sheet; }
        public SheetImpl Sheet { get; }
        public List<PartsListImpl> List { get; } = new List<PartsListImpl>();
        public int Count => List.Count;
        public PartsListImpl this[int Index] => List[Index - 1];
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();

        /// <summary>A parts list of a view on this sheet, its top-right corner at PlacementPoint;
        /// the style is the first of the drawing's parts-list styles until set.</summary>
        public PartsListImpl Add(object ViewOrModel, Point2d PlacementPoint, object Level = null, object NumberingScheme = null, object NumberOfSections = null, object WrapLeft = null)
        {
            if (!(ViewOrModel is DrawingViewImpl view) || view.Sheet != Sheet) throw new ArgumentException("Not a view on this sheet.", nameof(ViewOrModel));
            if (PlacementPoint == null) throw new ArgumentNullException(nameof(PlacementPoint));
            var list = new PartsListImpl(Sheet, view.Name, new Point2dImpl(PlacementPoint.X, PlacementPoint.Y))
            {
                Style = Sheet.Parent.StylesManagerImpl.PartsListStylesImpl.List.FirstOrDefault(),
            };
            List.Add(list);
            Sheet.Parent.Dirty = true;
            return list;
        }
    }

    public partial class PartsListImpl
    {
        public PartsListImpl(SheetImpl sheet, string viewName, Point2dImpl position) { Parent = sheet; ViewName = viewName; Position = position; }
        public SheetImpl Parent { get; }
        public string ViewName { get; }
        public Point2dImpl Position { get; }
        /// <summary>A PartsListStyleImpl of the drawing.</summary>
        public object Style { get; set; }
    }

    /// <summary>The sheet's border: its range is the sheet less the margins (cm).</summary>
    public partial class BorderImpl : Border
    {
        public BorderImpl(SheetImpl sheet, double left, double bottom, double right, double top)
        {
            Sheet = sheet; Left = left; Bottom = bottom; Right = right; Top = top;
        }
        public SheetImpl Sheet { get; }
        public double Left { get; }
        public double Bottom { get; }
        public double Right { get; }
        public double Top { get; }
        public Box2d RangeBox => new Box2dImpl(new Point2dImpl(Left, Bottom), new Point2dImpl(Sheet.Width - Right, Sheet.Height - Top));
    }

    public partial class DrawingViewsImpl
    {
        /// <summary>Places a view of the model centred at Position. kDefaultViewOrientation with
        /// AdditionalOptions "SheetMetalFoldedModel" = False shows a sheet-metal part's flat
        /// pattern (the part must have one).</summary>
        public DrawingView AddBaseView(Document Model, Point2d Position, double Scale, ViewOrientationTypeEnum ViewOrientation, DrawingViewStyleEnum ViewStyle, object ModelViewName = null, object ArbitraryCamera = null, NameValueMap AdditionalOptions = null)
        {
            if (!(Model is DocumentImpl model)) throw new ArgumentException("The model is not a document.", nameof(Model));
            if (Position == null) throw new ArgumentNullException(nameof(Position));
            if (Scale <= 0) throw new ArgumentException("The scale must be positive.", nameof(Scale));
            bool folded = true;
            if (AdditionalOptions is NameValueMapImpl map) folded = Convert.ToBoolean(map.Get("SheetMetalFoldedModel", true), CultureInfo.InvariantCulture);
            string orientation = Strip(ViewOrientation.ToString(), "ViewOrientation");
            if (!folded)
            {
                var def = (model as PartDocumentImpl)?.Definition as SheetMetalComponentDefinitionImpl;
                if (def == null) throw new ArgumentException("Only a sheet-metal part has a flat pattern.", nameof(AdditionalOptions));
                if (!def.HasFlatPattern) throw new InvalidOperationException("The part " + model.DisplayName + " has no flat pattern.");
                if (ViewOrientation == ViewOrientationTypeEnum.kDefaultViewOrientation) orientation = "FlatPattern";
            }
            var dwg = Sheet.Parent;
            int number = dwg.SheetsImpl.List.Sum(s => s.ViewsImpl.Count) + 1;
            var view = new DrawingViewImpl(Sheet, "VIEW" + number, model)
            {
                Scale = Scale,
                Orientation = orientation,
                Position = new Point2dImpl(Position.X, Position.Y),
                Style = Strip(ViewStyle.ToString(), "DrawingViewStyle"),
            };
            List.Add(view);
            if (!dwg.References.Contains(model)) dwg.References.Add(model);
            dwg.Dirty = true;
            return view;
        }

        private static string Strip(string name, string suffix)
        {
            if (name.StartsWith("k")) name = name.Substring(1);
            return name.EndsWith(suffix) ? name.Substring(0, name.Length - suffix.Length) : name;
        }
    }

    public partial class DrawingViewImpl
    {
        /// <summary>Centre on the sheet (cm); null when the file did not give one.</summary>
        public Point2dImpl Position { get; set; }
        /// <summary>"HiddenLineRemoved", "Shaded", ...</summary>
        public string Style { get; set; } = "HiddenLineRemoved";

        /// <summary>A flat-pattern view's bend lines as curves; other views have none.</summary>
        public DrawingCurvesEnumerator DrawingCurves
        {
            get
            {
                var curves = new List<DrawingCurveImpl>();
                var def = (Model as PartDocumentImpl)?.Definition as SheetMetalComponentDefinitionImpl;
                if (Orientation == "FlatPattern" && def != null)
                    foreach (var b in def.FlatPatternImpl.BendLines) curves.Add(new DrawingCurveImpl(this, b));
                return new DrawingCurvesEnumeratorImpl(curves);
            }
        }
    }

    public partial class DrawingCurveImpl : DrawingCurve
    {
        public DrawingCurveImpl(DrawingViewImpl view, FlatBendLine bend) { Parent = view; Bend = bend; }
        public DrawingViewImpl Parent { get; }
        /// <summary>The flat pattern's bend line the curve shows.</summary>
        public FlatBendLine Bend { get; }
        public DrawingEdgeTypeEnum EdgeType => Bend.IsDirectionUp ? DrawingEdgeTypeEnum.kBendUpEdge : DrawingEdgeTypeEnum.kBendDownEdge;
    }

    public partial class DrawingCurvesEnumeratorImpl : DrawingCurvesEnumerator
    {
        public DrawingCurvesEnumeratorImpl(List<DrawingCurveImpl> curves) { List = curves; }
        public List<DrawingCurveImpl> List { get; }
        public int Count => List.Count;
        public DrawingCurve this[int Index] => List[Index - 1];
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public partial class DrawingNotesImpl : DrawingNotes
    {
        public DrawingNotesImpl(SheetImpl sheet) { Sheet = sheet; BendNotesImpl = new BendNotesImpl(sheet); GeneralNotesImpl = new GeneralNotesImpl(sheet); }
        public SheetImpl Sheet { get; }
        public BendNotesImpl BendNotesImpl { get; }
        public BendNotes BendNotes => BendNotesImpl;
        public GeneralNotesImpl GeneralNotesImpl { get; }
        public GeneralNotesImpl GeneralNotes => GeneralNotesImpl;
    }

    public partial class GeneralNotesImpl : IEnumerable
    {
        public GeneralNotesImpl(SheetImpl sheet) { Sheet = sheet; }
        public SheetImpl Sheet { get; }
        public List<GeneralNoteImpl> List { get; } = new List<GeneralNoteImpl>();
        public int Count => List.Count;
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();

        /// <summary>A note whose text box fits its text, at Position (cm).</summary>
        public GeneralNoteImpl AddFitted(Point2d Position, string FormattedText, object TextStyle = null)
        {
            if (Position == null) throw new ArgumentNullException(nameof(Position));
            var note = new GeneralNoteImpl(new Point2dImpl(Position.X, Position.Y), FormattedText);
            List.Add(note);
            Sheet.Parent.Dirty = true;
            return note;
        }
    }

    public partial class GeneralNoteImpl
    {
        public GeneralNoteImpl(Point2dImpl position, string text) { Position = position; Text = text; }
        public Point2dImpl Position { get; }
        public string Text { get; set; }
    }

    public partial class BendNotesImpl : BendNotes, IEnumerable
    {
        public BendNotesImpl(SheetImpl sheet) { Sheet = sheet; }
        public SheetImpl Sheet { get; }
        public List<BendNoteImpl> List { get; } = new List<BendNoteImpl>();
        public int Count => List.Count;
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();

        /// <summary>A note on a bend curve of a view on this sheet: direction, angle and inner
        /// radius, e.g. "UP 90° R 2 mm".</summary>
        public BendNote Add(DrawingCurve Curve)
        {
            if (!(Curve is DrawingCurveImpl curve)) throw new ArgumentException("Not a drawing curve.", nameof(Curve));
            if (curve.Parent.Sheet != Sheet) throw new ArgumentException("The curve is not on this sheet.", nameof(Curve));
            var b = curve.Bend;
            string text = (b.IsDirectionUp ? "UP " : "DOWN ") + Units.Number(b.Angle * 180 / Math.PI) + "° R " + Units.Number(b.InnerRadius * 10) + " mm";
            var note = new BendNoteImpl(curve.Parent.Name, text);
            List.Add(note);
            Sheet.Parent.Dirty = true;
            return note;
        }
    }

    public partial class BendNoteImpl : BendNote
    {
        public BendNoteImpl(string viewName, string text) { ViewName = viewName; Text = text; }
        public string ViewName { get; }
        public string Text { get; set; }
    }
}
