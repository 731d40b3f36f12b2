// Stands in for the CAD host's client graphics and view (Autodesk Inventor): named client-graphics
// objects of a component definition with their nodes, surface and text graphics, a document's
// graphics data sets, transient B-rep bodies (cylinders/cones, Boolean), the active view and the
// UI theme. Nothing is drawn: the objects keep what was given, so a caller (or a test) can see
// which preview exists.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Inventor.StandIn
{
    public partial class PartComponentDefinitionImpl
    {
        private ClientGraphicsCollectionImpl _clientGraphics;
        public ClientGraphicsCollectionImpl ClientGraphicsImpl => _clientGraphics ?? (_clientGraphics = new ClientGraphicsCollectionImpl());
        public ClientGraphicsCollection ClientGraphicsCollection => ClientGraphicsImpl;
    }

    public partial class AssemblyComponentDefinitionImpl
    {
        private ClientGraphicsCollectionImpl _clientGraphics;
        public ClientGraphicsCollectionImpl ClientGraphicsImpl => _clientGraphics ?? (_clientGraphics = new ClientGraphicsCollectionImpl());
        public ClientGraphicsCollection ClientGraphicsCollection => ClientGraphicsImpl;
    }

    public partial class DocumentImpl
    {
        private GraphicsDataSetsCollectionImpl _dataSets;
        public GraphicsDataSetsCollectionImpl GraphicsDataSetsImpl => _dataSets ?? (_dataSets = new GraphicsDataSetsCollectionImpl());
        public GraphicsDataSetsCollection GraphicsDataSetsCollection => GraphicsDataSetsImpl;
    }

    public partial class ClientGraphicsCollectionImpl : ClientGraphicsCollection
    {
        public List<ClientGraphicsImpl> List { get; } = new List<ClientGraphicsImpl>();

        /// <summary>Refuses a name already used, as the host does.</summary>
        public ClientGraphics Add(string ClientId)
        {
            if (List.Any(g => g.ClientId == ClientId)) throw new ArgumentException("Client graphics " + ClientId + " already exist.");
            var g = new ClientGraphicsImpl(this, ClientId);
            List.Add(g);
            return g;
        }

        public ClientGraphics this[string ClientId] => List.FirstOrDefault(g => g.ClientId == ClientId) ?? throw new ArgumentException("No client graphics " + ClientId + ".");
    }

    public partial class ClientGraphicsImpl : ClientGraphics
    {
        private readonly ClientGraphicsCollectionImpl _owner;
        public ClientGraphicsImpl(ClientGraphicsCollectionImpl owner, string clientId) { _owner = owner; ClientId = clientId; }
        public string ClientId { get; }
        public List<GraphicsNodeImpl> Nodes { get; } = new List<GraphicsNodeImpl>();

        public GraphicsNode AddNode(int Id)
        {
            if (Nodes.Any(n => n.Id == Id)) throw new ArgumentException("A graphics node " + Id + " already exists.");
            var node = new GraphicsNodeImpl(Id);
            Nodes.Add(node);
            return node;
        }

        public void Delete() => _owner.List.Remove(this);
    }

    public partial class GraphicsNodeImpl : GraphicsNode
    {
        public GraphicsNodeImpl(int id) { Id = id; }
        public int Id { get; }
        public List<object> Primitives { get; } = new List<object>();

        public SurfaceGraphics AddSurfaceGraphics(SurfaceBody Body)
        {
            var g = new SurfaceGraphicsImpl(Body);
            Primitives.Add(g);
            return g;
        }

        public TextGraphics AddTextGraphics()
        {
            var g = new TextGraphicsImpl();
            Primitives.Add(g);
            return g;
        }
    }

    public partial class SurfaceGraphicsImpl : SurfaceGraphics
    {
        public SurfaceGraphicsImpl(SurfaceBody body) { Body = body; }
        public SurfaceBody Body { get; }
        public Color Color { get; set; }
    }

    public partial class TextGraphicsImpl : TextGraphics
    {
        public string Text { get; set; } = "";
        public Point Anchor { get; set; }
        public bool Bold { get; set; }
        public bool BurnThrough { get; set; }
        public int DepthPriority { get; set; }
        public double FontSize { get; set; } = 10;
        public HorizontalTextAlignmentEnum HorizontalAlignment { get; set; } = HorizontalTextAlignmentEnum.kAlignTextLeft;
        public VerticalTextAlignmentEnum VerticalAlignment { get; set; } = VerticalTextAlignmentEnum.kAlignTextLower;
        public int[] TextColor { get; private set; } = { 0, 0, 0 };
        public void PutTextColor(int Red, int Green, int Blue) => TextColor = new[] { Red, Green, Blue };
    }

    public partial class GraphicsDataSetsCollectionImpl : GraphicsDataSetsCollection
    {
        public List<GraphicsDataSetsImpl> List { get; } = new List<GraphicsDataSetsImpl>();

        /// <summary>Refuses a name already used, as the host does.</summary>
        public GraphicsDataSets Add(string Name)
        {
            if (List.Any(d => d.Name == Name)) throw new ArgumentException("Graphics data sets " + Name + " already exist.");
            var d = new GraphicsDataSetsImpl(this, Name);
            List.Add(d);
            return d;
        }

        public GraphicsDataSets this[string Name] => List.FirstOrDefault(d => d.Name == Name) ?? throw new ArgumentException("No graphics data sets " + Name + ".");
    }

    public partial class GraphicsDataSetsImpl : GraphicsDataSets
    {
        private readonly GraphicsDataSetsCollectionImpl _owner;
        public GraphicsDataSetsImpl(GraphicsDataSetsCollectionImpl owner, string name) { _owner = owner; Name = name; }
        public string Name { get; }
        public void Delete() => _owner.List.Remove(this);
    }

    // ------------------------------------------------------------------ transient B-rep

    public partial class InventorApplication
    {
        private TransientBRepImpl _transientBRep;
        public TransientBRep TransientBRep => _transientBRep ?? (_transientBRep = new TransientBRepImpl());

        /// <summary>
        /// One view object is kept for the whole application and returned whichever document is
        /// active, whereas the host gives each open document its own view.
        /// </summary>
        private ViewImpl _view;
        /// <summary>The view of the active document (null when no document is open).</summary>
        public View ActiveView => ActiveDocumentImpl == null ? null : (_view ?? (_view = new ViewImpl()));

        /// <summary>The UI theme; the host may set ThemeManagerImpl.ActiveThemeName.</summary>
        public ThemeManagerImpl ThemeManagerImpl { get; } = new ThemeManagerImpl();
        public ThemeManager ThemeManager => ThemeManagerImpl;
    }

    public partial class TransientBRepImpl : TransientBRep
    {
        /// <summary>A solid cylinder (or cone) between the two centres.</summary>
        public SurfaceBody CreateSolidCylinderCone(Point BottomCenter, Point TopCenter, double MajorRadius, double MinorRadius, double TopRadius, object Optional = null)
        {
            if (BottomCenter.IsEqualTo(TopCenter)) throw new ArgumentException("The centres of a cylinder must differ.");
            // MinorRadius and the optional argument are ignored, and only the larger of
            // MajorRadius and TopRadius is kept. The host, by contrast, builds the exact cylinder,
            // cone or elliptical shape from these radii.
            return new TransientBodyImpl(BottomCenter, TopCenter, Math.Max(MajorRadius, TopRadius));
        }

        /// <summary>Records the operation on the blank body (the stand-in keeps no exact shape).</summary>
        public void DoBoolean(SurfaceBody Blank, SurfaceBody Tool, BooleanTypeEnum Operation) =>
            ((TransientBodyImpl)Blank).Operations.Add(Tuple.Create(Operation, Tool));
    }

    public partial class TransientBodyImpl : SurfaceBody
    {
        public TransientBodyImpl(Point bottom, Point top, double radius) { Bottom = bottom; Top = top; Radius = radius; }
        public Point Bottom { get; }
        public Point Top { get; }
        public double Radius { get; }
        public List<Tuple<BooleanTypeEnum, SurfaceBody>> Operations { get; } = new List<Tuple<BooleanTypeEnum, SurfaceBody>>();

        public string Name => "";
        public bool IsSolid => true;
        /// <summary>
        /// The face list is always empty here, whereas a body made by the host's TransientBRep
        /// lists its faces.
        /// </summary>
        public Faces Faces => new FacesImpl(new List<FaceImpl>());
        public Box RangeBox => new BoxImpl(
            new PointImpl(Math.Min(Bottom.X, Top.X) - Radius, Math.Min(Bottom.Y, Top.Y) - Radius, Math.Min(Bottom.Z, Top.Z) - Radius),
            new PointImpl(Math.Max(Bottom.X, Top.X) + Radius, Math.Max(Bottom.Y, Top.Y) + Radius, Math.Max(Bottom.Z, Top.Z) + Radius));

        // Not backed: a transient body is not written to files.
        public DataIO DataIO => throw new NotImplementedException();
    }

    public partial class ViewImpl : View
    {
        /// <summary>How often the view was redrawn, fitted or sent home.</summary>
        public int UpdateCount { get; private set; }
        public int FitCount { get; private set; }
        public int HomeCount { get; private set; }
        public void Update() => UpdateCount++;
        public void Fit(bool DoUpdate = true) { FitCount++; if (DoUpdate) UpdateCount++; }
        public void GoHome() => HomeCount++;
    }

    public partial class ThemeManagerImpl : ThemeManager
    {
        public string ActiveThemeName { get; set; } = "LightTheme";
        public Theme ActiveTheme => new ThemeImpl(ActiveThemeName);
    }

    public partial class ThemeImpl : Theme
    {
        public ThemeImpl(string name) { Name = name; }
        public string Name { get; }
    }
}
