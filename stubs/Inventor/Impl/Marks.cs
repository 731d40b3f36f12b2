// Stands in for the CAD host's mark styles and mark features (Autodesk Inventor sheet-metal marks):
// a part's mark styles (from its style library, here the file), mark features made from a sketch's
// text box with a style, and their saving.
//
// FORMAT (extends DocumentReader.cs; millimetres and degrees in the file):
//   <MarkStyles>                          the part's mark styles; a part without them has none
//     <MarkStyle name="Mark Surface" frontLayer="IV_MARK_SURFACE" backLayer="IV_MARK_SURFACE_BACK"
//                color="0,0,0" lineType="kContinuousLineType" depthType="kRelativeMark"
//                textType="kText" font="monotxt"/>
//   </MarkStyles>
//   <Sketches>                            sketches made on faces (written on Save)
//     <Sketch name="Sketch1" face="1">    face = the Face id of the Body element (Faces.cs)
//       <TextBox x="60" y="20" rotation="0" hAlign="kAlignTextLeft" vAlign="kAlignTextMiddle">formatted text</TextBox>
//       <Mark name="Mark1" style="Eldevo Mark" direction="kNegativeExtentDirection">
//         <AttributeSet name="Eldevo14725"><Attribute name="EldevoMark" type="kStringType">BR-100</Attribute></AttributeSet>
//       </Mark>
//     </Sketch>
//   </Sketches>
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace Inventor.StandIn
{
    public partial class PartDocumentImpl
    {
        public List<MarkStyleImpl> MarkStyleList { get; } = new List<MarkStyleImpl>();
        public MarkStyles MarkStyles => new MarkStylesImpl(this);
    }

    public partial class PartComponentDefinitionImpl
    {
        private PartFeaturesImpl _features;
        public PartFeaturesImpl FeaturesImpl => _features ?? (_features = new PartFeaturesImpl(this));
        public PartFeatures Features => FeaturesImpl;
    }

    public partial class PartComponentDefinitionImpl
    {
        /// <summary>The part's model states: only the master, so the edit scope is all that is kept.</summary>
        public ModelStates ModelStates { get; } = new ModelStatesImpl();
    }

    public partial class ModelStatesImpl : ModelStates
    {
        public MemberEditScopeEnum MemberEditScope { get; set; } = MemberEditScopeEnum.kEditAllMembers;
    }

    public partial class PartFeaturesImpl : PartFeatures
    {
        public PartFeaturesImpl(PartComponentDefinitionImpl definition)
        {
            Definition = definition;
            MarkFeaturesImpl = new MarkFeaturesImpl(definition);
        }
        public PartComponentDefinitionImpl Definition { get; }
        public MarkFeaturesImpl MarkFeaturesImpl { get; }
        public MarkFeatures MarkFeatures => MarkFeaturesImpl;

        // Not backed here: derived-part reference features.
        public ReferenceFeatures ReferenceFeatures => throw new NotImplementedException();
    }

    public partial class MarkStylesImpl : MarkStyles
    {
        private readonly PartDocumentImpl _doc;
        public MarkStylesImpl(PartDocumentImpl doc) { _doc = doc; }
        public int Count => _doc.MarkStyleList.Count;
        public MarkStyle this[int Index] => Index >= 1 && Index <= Count ? _doc.MarkStyleList[Index - 1] : throw new ArgumentException("No mark style " + Index + ".");
        /// <summary>Throws when the part has no style of that name.</summary>
        public MarkStyle this[string Name] => _doc.MarkStyleList.FirstOrDefault(s => s.Name == Name) ?? throw new ArgumentException("No mark style " + Name + ".");
        public IEnumerator GetEnumerator() => _doc.MarkStyleList.ToList().GetEnumerator();
    }

    public partial class MarkStyleImpl : MarkStyle
    {
        public MarkStyleImpl(PartDocumentImpl doc, string name) { Document = doc; Name = name; }
        public PartDocumentImpl Document { get; }
        public string Name { get; }

        private string _front = "", _back = "", _font = "";
        private ColorImpl _color = new ColorImpl(0, 0, 0);
        private LineTypeEnum _lineType = LineTypeEnum.kContinuousLineType;
        private MarkTypeEnum _depth = MarkTypeEnum.kRelativeMark;
        private MarkTextTypeEnum _textType = MarkTextTypeEnum.kText;

        public string FrontLayerName { get => _front; set { _front = value ?? ""; Document.Dirty = true; } }
        public string BackLayerName { get => _back; set { _back = value ?? ""; Document.Dirty = true; } }
        public string StrokesFontName { get => _font; set { _font = value ?? ""; Document.Dirty = true; } }
        /// <summary>A copy: a change takes effect when it is set back.</summary>
        public Color FrontLayerColor
        {
            get => new ColorImpl(_color.Red, _color.Green, _color.Blue);
            set { _color = new ColorImpl(value.Red, value.Green, value.Blue); Document.Dirty = true; }
        }
        public LineTypeEnum FrontLayerLineType { get => _lineType; set { _lineType = value; Document.Dirty = true; } }
        public MarkTypeEnum MarkDepthType { get => _depth; set { _depth = value; Document.Dirty = true; } }
        public MarkTextTypeEnum MarkTextType { get => _textType; set { _textType = value; Document.Dirty = true; } }

        /// <summary>A new style of the part with this one's settings; a name already used is refused.</summary>
        public object Copy(string NewName)
        {
            if (Document.MarkStyleList.Any(s => s.Name == NewName)) throw new ArgumentException("A mark style " + NewName + " already exists.");
            var copy = new MarkStyleImpl(Document, NewName)
            {
                _front = _front, _back = _back, _font = _font, _color = new ColorImpl(_color.Red, _color.Green, _color.Blue),
                _lineType = _lineType, _depth = _depth, _textType = _textType,
            };
            Document.MarkStyleList.Add(copy);
            Document.Dirty = true;
            return copy;
        }

        internal XElement ToXml() => new XElement("MarkStyle", new XAttribute("name", Name),
            new XAttribute("frontLayer", _front), new XAttribute("backLayer", _back),
            new XAttribute("color", _color.Red + "," + _color.Green + "," + _color.Blue),
            new XAttribute("lineType", _lineType), new XAttribute("depthType", _depth),
            new XAttribute("textType", _textType), new XAttribute("font", _font));

        internal static MarkStyleImpl FromXml(PartDocumentImpl doc, XElement e)
        {
            var s = new MarkStyleImpl(doc, (string)e.Attribute("name"))
            {
                _front = (string)e.Attribute("frontLayer") ?? "", _back = (string)e.Attribute("backLayer") ?? "",
                _font = (string)e.Attribute("font") ?? "",
            };
            var c = FaceXml.Numbers((string)e.Attribute("color") ?? "0,0,0");
            s._color = new ColorImpl((int)c[0], (int)c[1], (int)c[2]);
            if (e.Attribute("lineType") != null) s._lineType = (LineTypeEnum)Enum.Parse(typeof(LineTypeEnum), (string)e.Attribute("lineType"));
            if (e.Attribute("depthType") != null) s._depth = (MarkTypeEnum)Enum.Parse(typeof(MarkTypeEnum), (string)e.Attribute("depthType"));
            if (e.Attribute("textType") != null) s._textType = (MarkTextTypeEnum)Enum.Parse(typeof(MarkTextTypeEnum), (string)e.Attribute("textType"));
            return s;
        }
    }

    public partial class ColorImpl : Color
    {
        public ColorImpl(int red, int green, int blue) { SetColor(red, green, blue); }
        public byte Red { get; private set; }
        public byte Green { get; private set; }
        public byte Blue { get; private set; }
        public void SetColor(int Red, int Green, int Blue)
        {
            this.Red = checked((byte)Red); this.Green = checked((byte)Green); this.Blue = checked((byte)Blue);
        }
    }

    public partial class TransientObjectsImpl
    {
        public Color CreateColor(int Red, int Green, int Blue) => new ColorImpl(Red, Green, Blue);
    }

    public partial class MarkFeaturesImpl : MarkFeatures, IEnumerable
    {
        public MarkFeaturesImpl(PartComponentDefinitionImpl definition) { Definition = definition; }
        public PartComponentDefinitionImpl Definition { get; }
        public List<MarkFeatureImpl> List { get; } = new List<MarkFeatureImpl>();
        public int Count => List.Count;

        public MarkDefinition CreateMarkDefinition(ObjectCollection Profile, MarkStyle Style) => new MarkDefinitionImpl(Profile, (MarkStyleImpl)Style);

        /// <summary>Marks the text boxes of the definition's profile (all of one sketch of this part).</summary>
        public MarkFeature Add(MarkDefinition Definition)
        {
            var def = (MarkDefinitionImpl)Definition;
            var boxes = def.Profile.Cast<object>().OfType<TextBoxImpl>().ToList();
            // Only text boxes are taken from the profile. Any other sketch entities are dropped,
            // and a profile without text is refused, whereas the host's mark feature can also mark
            // sketch geometry.
            if (boxes.Count == 0) throw new ArgumentException("The mark profile holds no text box.");
            var sketch = boxes[0].Sketch;
            if (boxes.Any(b => b.Sketch != sketch) || !this.Definition.SketchesImpl.List.Contains(sketch))
                throw new ArgumentException("The mark profile must lie in one sketch of this part.");
            if (def.Style.Document != this.Definition.DocumentImpl) throw new ArgumentException("The mark style belongs to another document.");
            int n = 1;
            while (List.Any(m => m.Name == "Mark" + n)) n++;
            var mark = new MarkFeatureImpl(this, "Mark" + n, sketch, def.Style, def.Direction);
            List.Add(mark);
            sketch.DependentList.Add(mark);
            this.Definition.DocumentImpl.Dirty = true;
            return mark;
        }

        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class MarkDefinitionImpl : MarkDefinition
    {
        public MarkDefinitionImpl(ObjectCollection profile, MarkStyleImpl style) { Profile = profile; Style = style; }
        public ObjectCollection Profile { get; }
        public MarkStyleImpl Style { get; }
        public PartFeatureExtentDirectionEnum Direction { get; set; } = PartFeatureExtentDirectionEnum.kNegativeExtentDirection;
    }

    public partial class MarkFeatureImpl : MarkFeature
    {
        public MarkFeatureImpl(MarkFeaturesImpl owner, string name, PlanarSketchImpl sketch, MarkStyleImpl style, PartFeatureExtentDirectionEnum direction)
        {
            Owner = owner; Name = name; Sketch = sketch; Style = style; Direction = direction;
            AttributeSetsImpl = new AttributeSetsImpl(owner.Definition.DocumentImpl, this);
        }

        public MarkFeaturesImpl Owner { get; }
        public string Name { get; }
        public PlanarSketchImpl Sketch { get; }
        public MarkStyleImpl Style { get; }
        public PartFeatureExtentDirectionEnum Direction { get; }
        public AttributeSetsImpl AttributeSetsImpl { get; }
        public AttributeSets AttributeSets => AttributeSetsImpl;
        public bool Deleted { get; private set; }

        /// <summary>The marked text: the plain text of the sketch's text boxes.</summary>
        public string Text => string.Join(Environment.NewLine, Sketch.TextBoxList.Select(b => b.Text));

        public SurfaceBody SurfaceBody => Sketch.Face.Body;
        /// <summary>
        /// HealthStatus, Suppressed and Type are fixed here (the enum defaults and false), whereas
        /// the host reports the feature's actual health, suppression and object type.
        /// </summary>
        public HealthStatusEnum HealthStatus => default(HealthStatusEnum);
        public bool Suppressed => false;
        public ObjectTypeEnum Type => default(ObjectTypeEnum);

        /// <summary>Deletes the mark with its attributes and the sketch it consumed.</summary>
        public void Delete()
        {
            // This Delete takes no retain options. The consumed sketch is removed as soon as no
            // other mark depends on it, whereas the host's feature Delete has optional arguments
            // for keeping consumed sketches and dependent features.
            if (Deleted) throw new InvalidOperationException("The mark " + Name + " is already deleted.");
            Owner.List.Remove(this);
            Sketch.DependentList.Remove(this);
            if (Sketch.DependentList.Count == 0) Sketch.Owner.List.Remove(Sketch);
            AttributeSetsImpl.Detach();
            Deleted = true;
            Owner.Definition.DocumentImpl.Dirty = true;
        }

        public override string ToString() => Name;
    }

    public static class MarkXml
    {
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        [XmlReadHook]
        public static void ReadMarks(DocumentImpl doc, XElement root)
        {
            if (!(doc is PartDocumentImpl part)) return;
            FaceXml.ReadBodies(doc, root);
            foreach (var e in root.Elements("MarkStyles").Elements("MarkStyle")) part.MarkStyleList.Add(MarkStyleImpl.FromXml(part, e));

            var def = part.Definition;
            foreach (var s in root.Elements("Sketches").Elements("Sketch"))
            {
                string faceId = (string)s.Attribute("face");
                var face = def.AllFaces().FirstOrDefault(f => f.Id == faceId) ?? throw new System.IO.InvalidDataException("Sketch " + (string)s.Attribute("name") + ": no face " + faceId + ".");
                var sketch = new PlanarSketchImpl(def.SketchesImpl, face, (string)s.Attribute("name"));
                def.SketchesImpl.List.Add(sketch);
                foreach (var t in s.Elements("TextBox"))
                {
                    var box = new TextBoxImpl(sketch, new Point2dImpl((double)t.Attribute("x") / 10, (double)t.Attribute("y") / 10), "");
                    box.FormattedText = t.Value;
                    box.Rotation = ((double?)t.Attribute("rotation") ?? 0) * Math.PI / 180;
                    if (t.Attribute("hAlign") != null) box.HorizontalJustification = (HorizontalTextAlignmentEnum)Enum.Parse(typeof(HorizontalTextAlignmentEnum), (string)t.Attribute("hAlign"));
                    if (t.Attribute("vAlign") != null) box.VerticalJustification = (VerticalTextAlignmentEnum)Enum.Parse(typeof(VerticalTextAlignmentEnum), (string)t.Attribute("vAlign"));
                    sketch.TextBoxList.Add(box);
                }
                foreach (var m in s.Elements("Mark"))
                {
                    string styleName = (string)m.Attribute("style");
                    var style = part.MarkStyleList.FirstOrDefault(x => x.Name == styleName) ?? throw new System.IO.InvalidDataException("Mark " + (string)m.Attribute("name") + ": no mark style " + styleName + ".");
                    var dir = m.Attribute("direction") != null
                        ? (PartFeatureExtentDirectionEnum)Enum.Parse(typeof(PartFeatureExtentDirectionEnum), (string)m.Attribute("direction"))
                        : PartFeatureExtentDirectionEnum.kNegativeExtentDirection;
                    var marks = def.FeaturesImpl.MarkFeaturesImpl;
                    var mark = new MarkFeatureImpl(marks, (string)m.Attribute("name"), sketch, style, dir);
                    marks.List.Add(mark);
                    sketch.DependentList.Add(mark);
                    mark.AttributeSetsImpl.ReadXml(m);
                }
            }
        }

        [XmlWriteHook]
        public static void WriteMarks(DocumentImpl doc, XElement root)
        {
            if (!(doc is PartDocumentImpl part)) return;
            root.Elements("MarkStyles").Remove();
            root.Elements("Sketches").Remove();
            if (part.MarkStyleList.Count > 0) root.Add(new XElement("MarkStyles", part.MarkStyleList.Select(s => s.ToXml())));
            var sketches = part.Definition.SketchesImpl.List;
            if (sketches.Count == 0) return;
            root.Add(new XElement("Sketches", sketches.Select(s => new XElement("Sketch",
                new XAttribute("name", s.Name), new XAttribute("face", s.Face.Id),
                s.TextBoxList.Select(t => new XElement("TextBox",
                    new XAttribute("x", (t.Position.X * 10).ToString(Inv)), new XAttribute("y", (t.Position.Y * 10).ToString(Inv)),
                    new XAttribute("rotation", (t.Rotation * 180 / Math.PI).ToString(Inv)),
                    new XAttribute("hAlign", t.HorizontalJustification), new XAttribute("vAlign", t.VerticalJustification),
                    t.FormattedText)),
                s.DependentList.OfType<MarkFeatureImpl>().Select(m => new XElement("Mark",
                    new XAttribute("name", m.Name), new XAttribute("style", m.Style.Name), new XAttribute("direction", m.Direction),
                    m.AttributeSetsImpl.ToXml()))))));
        }
    }
}
