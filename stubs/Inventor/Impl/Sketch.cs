// Stands in for the CAD host's planar sketches (Autodesk Inventor) as the Mark Tool uses them: a
// sketch on a planar face, its text boxes (formatted text, justification, rotation, position) and
// the features that consume it (Dependents). Sketches of marks are saved with the marks (Marks.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Inventor.StandIn
{
    public partial class PartComponentDefinitionImpl
    {
        private PlanarSketchesImpl _sketches;
        public PlanarSketchesImpl SketchesImpl => _sketches ?? (_sketches = new PlanarSketchesImpl(this));
        public PlanarSketches Sketches => SketchesImpl;
    }

    public partial class PlanarSketchesImpl : PlanarSketches
    {
        public PlanarSketchesImpl(PartComponentDefinitionImpl definition) { Definition = definition; }
        public PartComponentDefinitionImpl Definition { get; }
        public List<PlanarSketchImpl> List { get; } = new List<PlanarSketchImpl>();
        public int Count => List.Count;

        /// <summary>A new sketch on a planar face of this part; its axes are the face's u and v.</summary>
        public PlanarSketch Add(Face PlanarEntity, bool UseFaceEdges = false)
        {
            if (!(PlanarEntity is FaceImpl face) || !Definition.AllFaces().Contains(face))
                throw new ArgumentException("The sketch plane must be a planar face of this part.");
            int n = 1;
            while (List.Any(s => s.Name == "Sketch" + n)) n++;
            var sketch = new PlanarSketchImpl(this, face, "Sketch" + n);
            List.Add(sketch);
            Definition.DocumentImpl.Dirty = true;
            return sketch;
        }

        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class PlanarSketchImpl : PlanarSketch
    {
        public PlanarSketchImpl(PlanarSketchesImpl owner, FaceImpl face, string name)
        {
            Owner = owner; Face = face; Name = name;
        }

        public PlanarSketchesImpl Owner { get; }
        public FaceImpl Face { get; }
        public string Name { get; set; }
        public List<TextBoxImpl> TextBoxList { get; } = new List<TextBoxImpl>();
        /// <summary>Features built on this sketch (marks).</summary>
        public List<object> DependentList { get; } = new List<object>();

        public TextBoxes TextBoxes => new TextBoxesImpl(this);
        public ObjectsEnumerator Dependents => new ObjectsEnumeratorImpl(DependentList);
        /// <summary>The sketch's entities: its text boxes.</summary>
        public SketchEntitiesEnumerator SketchEntities => new SketchEntitiesEnumeratorImpl(TextBoxList.Cast<object>().ToList());

        /// <summary>A model point in the sketch's (face's) u/v coordinates.</summary>
        public Point2d ModelToSketchSpace(Point Point)
        {
            var uv = Face.ToParam(new[] { Point.X, Point.Y, Point.Z });
            return new Point2dImpl(uv[0], uv[1]);
        }

        /// <summary>Moves the given text boxes of this sketch by the translation (Copy is not supported).</summary>
        public void MoveSketchObjects(ObjectCollection Objects, Vector2d Translation, bool Copy = false, bool Reserved = false)
        {
            var t = (Vector2dImpl)Translation;
            foreach (var o in Objects)
                if (o is TextBoxImpl box && TextBoxList.Contains(box))
                    box.Position = new Point2dImpl(box.Position.X + t.X, box.Position.Y + t.Y);
            Changed();
        }

        internal void Changed() => Owner.Definition.DocumentImpl.Dirty = true;

        // Not backed here: sketch editing for other tools.
        public object AddByProjectingEntity(Edge Entity) => throw new NotImplementedException();
        public void Edit() => throw new NotImplementedException();
        public void ExitEdit() => throw new NotImplementedException();
        public Profiles Profiles => throw new NotImplementedException();
        public SketchCircles SketchCircles => throw new NotImplementedException();
    }

    public partial class TextBoxesImpl : TextBoxes
    {
        private readonly PlanarSketchImpl _sketch;
        public TextBoxesImpl(PlanarSketchImpl sketch) { _sketch = sketch; }

        /// <summary>A text box at the position, sized to its text.</summary>
        public TextBox AddFitted(Point2d Position, string Text)
        {
            var box = new TextBoxImpl(_sketch, new Point2dImpl(Position.X, Position.Y), Text);
            _sketch.TextBoxList.Add(box);
            _sketch.Changed();
            return box;
        }

        public int Count => _sketch.TextBoxList.Count;
        public IEnumerator GetEnumerator() => _sketch.TextBoxList.ToList().GetEnumerator();
    }

    public partial class TextBoxImpl : TextBox, SketchEntity
    {
        public TextBoxImpl(PlanarSketchImpl sketch, Point2dImpl position, string text)
        {
            Sketch = sketch; Position = position; _formatted = Escape(text);
        }

        public PlanarSketchImpl Sketch { get; }
        public object Parent => Sketch;
        /// <summary>Anchor of the text in sketch coordinates (cm).</summary>
        public Point2dImpl Position { get; set; }

        private string _formatted;
        /// <summary>The text with its formatting tags (e.g. &lt;StyleOverride FontSize='0.5'&gt;…&lt;/StyleOverride&gt;);
        /// text that is not well-formed is refused.</summary>
        public string FormattedText
        {
            get => _formatted;
            set
            {
                try { System.Xml.Linq.XElement.Parse("<t>" + value + "</t>"); }
                catch (System.Xml.XmlException ex) { throw new ArgumentException("The formatted text is not valid.", ex); }
                _formatted = value;
                Sketch.Changed();
            }
        }

        /// <summary>The plain text: the formatted text without its tags.</summary>
        public string Text => System.Xml.Linq.XElement.Parse("<t>" + _formatted + "</t>").Value;

        private HorizontalTextAlignmentEnum _h = HorizontalTextAlignmentEnum.kAlignTextLeft;
        public HorizontalTextAlignmentEnum HorizontalJustification { get => _h; set { _h = value; Sketch.Changed(); } }
        private VerticalTextAlignmentEnum _v = VerticalTextAlignmentEnum.kAlignTextMiddle;
        public VerticalTextAlignmentEnum VerticalJustification { get => _v; set { _v = value; Sketch.Changed(); } }
        private double _rotation;
        /// <summary>Radians.</summary>
        public double Rotation { get => _rotation; set { _rotation = value; Sketch.Changed(); } }

        /// <summary>The default text style of a sketch (0.35 cm).</summary>
        public TextStyle Style { get; } = new TextStyleImpl(0.35);

        internal static string Escape(string text) => System.Security.SecurityElement.Escape(text ?? "");
    }

    public partial class TextStyleImpl : TextStyle
    {
        public TextStyleImpl(double fontSize) { FontSize = fontSize; }
        public double FontSize { get; }
    }

    public partial class SketchEntitiesEnumeratorImpl : SketchEntitiesEnumerator
    {
        private readonly List<object> _list;
        public SketchEntitiesEnumeratorImpl(List<object> list) { _list = list; }
        public int Count => _list.Count;
        public IEnumerator GetEnumerator() => _list.ToList().GetEnumerator();
    }

    public partial class ObjectsEnumeratorImpl : ObjectsEnumerator
    {
        private readonly List<object> _list;
        public ObjectsEnumeratorImpl(IEnumerable<object> items) { _list = items.ToList(); }
        public int Count => _list.Count;
        public object this[int Index] => _list[Index - 1];
        public IEnumerator GetEnumerator() => _list.ToList().GetEnumerator();
    }
}
