// Stands in for the CAD host's interactive selection (Autodesk Inventor InteractionEvents and
// SelectEvents) and for hosting a tool's window in a dockable window.
//
// Selection: a command creates InteractionEvents, starts them and then calls
// UserInterfaceManager.DoEvents in a loop until its handlers end it. There is no 3D view to click
// in, so DoEvents (after handling pending window messages) plays the user: it picks the face the
// active document's file marks with pick="u,v" (Faces.cs) - in an assembly, that face of the first
// occurrence whose part marks one, as a FaceProxy in assembly space - and raises OnPreSelect and
// OnSelect with it and the point. With no face marked it ends the interaction (OnTerminate), as a
// user pressing Esc would.
//
// Dockable windows: AddChild takes a tool's window; the dockable window's Visible shows and hides it.
//
// Select sets: what the code selects in a document is kept in its SelectSet; the application
// raises SelectionChanged, and the host shows the active document's selection.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Inventor.StandIn
{
    public partial class CommandManagerImpl
    {
        /// <summary>The interaction started last and not stopped yet, or null.</summary>
        public InteractionEventsImpl RunningInteraction { get; internal set; }

        public InteractionEvents CreateInteractionEvents() => new InteractionEventsImpl(this);

        /// <summary>Ends the running interaction, if any.</summary>
        public void StopActiveCommand() => RunningInteraction?.Stop();
    }

    public partial class InteractionEventsImpl : InteractionEvents
    {
        private readonly CommandManagerImpl _manager;
        public InteractionEventsImpl(CommandManagerImpl manager) { _manager = manager; SelectEventsImpl = new SelectEventsImpl(); }

        public event InteractionEventsSink_OnTerminateEventHandler OnTerminate;
        public bool InteractionDisabled { get; set; }
        public string StatusBarText { get; set; } = "";
        public SelectEventsImpl SelectEventsImpl { get; }
        public SelectEvents SelectEvents => SelectEventsImpl;
        public bool Running { get; private set; }
        /// <summary>Set once this run has handed out its pick.</summary>
        public bool Picked { get; set; }

        public void Start()
        {
            _manager.RunningInteraction?.Stop();
            Running = true;
            Picked = false;
            _manager.RunningInteraction = this;
        }

        public void Stop()
        {
            Running = false;
            if (_manager.RunningInteraction == this) _manager.RunningInteraction = null;
        }

        /// <summary>Ends the interaction as the user would (Esc): OnTerminate, then stopped.</summary>
        public void Terminate()
        {
            OnTerminate?.Invoke();
            Stop();
        }
    }

    public partial class SelectEventsImpl : SelectEvents
    {
        public event SelectEventsSink_OnPreSelectEventHandler OnPreSelect;
        public event SelectEventsSink_OnSelectEventHandler OnSelect;
        public bool WindowSelectEnabled { get; set; } = true;

        /// <summary>Raises OnPreSelect then OnSelect for the entity picked at the model point.</summary>
        public void RaisePick(object entity, Point modelPosition, View view)
        {
            object pre = entity;
            bool highlight = true;
            ObjectCollection more = null;
            var viewPosition = new Point2dImpl(0, 0);
            OnPreSelect?.Invoke(ref pre, ref highlight, ref more, default(SelectionDeviceEnum), modelPosition, viewPosition, view);
            OnSelect?.Invoke(new ObjectsEnumeratorImpl(new[] { entity }), default(SelectionDeviceEnum), modelPosition, viewPosition, view);
        }
    }

    public partial class UserInterfaceManagerImpl
    {
        /// <summary>Handles pending window messages, then plays the user's pick for a running
        /// interaction (see the top of this file).</summary>
        public void DoEvents()
        {
            System.Windows.Forms.Application.DoEvents();
            var interaction = Application.CommandManagerImpl.RunningInteraction;
            if (interaction == null || !interaction.Running || interaction.InteractionDisabled || interaction.Picked) return;
            interaction.Picked = true;

            object entity = null;
            Point point = null;
            var doc = Application.ActiveDocumentImpl;
            if (doc is PartDocumentImpl part && part.Definition.PickFace is FaceImpl face)
            {
                var p = face.ToModel(face.PickParam[0], face.PickParam[1]);
                entity = face;
                point = new PointImpl(p[0], p[1], p[2]);
            }
            else if (doc is AssemblyDocumentImpl asm)
            {
                foreach (var occ in asm.Definition.OccurrencesImpl.AllOccurrences())
                {
                    if (occ.Suppressed || !(occ.ReferencedDocument is PartDocumentImpl occPart) || !(occPart.Definition.PickFace is FaceImpl occFace)) continue;
                    var p = occFace.ToModel(occFace.PickParam[0], occFace.PickParam[1]);
                    var proxy = new FaceProxyImpl(occFace, occ);
                    entity = proxy;
                    point = new PointImpl(p[0], p[1], p[2]);
                    point.TransformBy(occ.Transformation);
                    break;
                }
            }

            if (entity == null) interaction.Terminate();
            else interaction.SelectEventsImpl.RaisePick(entity, point, Application.ActiveView);
        }
    }

    /// <summary>A part face seen through an occurrence of an assembly (assembly space).</summary>
    public partial class FaceProxyImpl : FaceProxy
    {
        public FaceProxyImpl(FaceImpl native, ComponentOccurrenceImpl occurrence)
        {
            Native = native; Occurrence = occurrence;
            var m = ((MatrixImpl)occurrence.Transformation).Cells;
            double[] Rot(double[] v) => new[] { m[0] * v[0] + m[1] * v[1] + m[2] * v[2], m[4] * v[0] + m[5] * v[1] + m[6] * v[2], m[8] * v[0] + m[9] * v[1] + m[10] * v[2] };
            var o = Rot(native.Origin);
            Placed = new FaceImpl(native.Body, native.Id, new[] { o[0] + m[3], o[1] + m[7], o[2] + m[11] }, Rot(native.NormalVector), Rot(native.UAxis), native.URange, native.VRange);
        }

        public FaceImpl Native { get; }
        public ComponentOccurrenceImpl Occurrence { get; }
        /// <summary>The face moved into assembly space.</summary>
        public FaceImpl Placed { get; }

        public ComponentOccurrence ContainingOccurrence => Occurrence;
        public object NativeObject => Native;
        public SurfaceEvaluator Evaluator => Placed.Evaluator;
        public object Geometry => Placed.Geometry;
        public SurfaceTypeEnum SurfaceType => SurfaceTypeEnum.kPlaneSurface;
        public Point PointOnFace => Placed.PointOnFace;
        public Point GetClosestPointTo(Point Point) => Placed.GetClosestPointTo(Point);
        public PartFeature CreatedByFeature => Native.CreatedByFeature;
        public ObjectsEnumerator ThreadInfos => null;
        public Asset Appearance { get => Native.Appearance; set => Native.Appearance = value; }
        public EdgeLoops EdgeLoops => Native.EdgeLoops;
        public Edges Edges => Native.Edges;
    }

    public partial class ComponentOccurrenceImpl
    {
        private double[] _rotation = { 1, 0, 0, 0, 1, 0, 0, 0, 1 };

        /// <summary>A new matrix of the occurrence's placement (rotation and Position); setting it
        /// moves the occurrence.</summary>
        public Matrix Transformation
        {
            get
            {
                var m = new MatrixImpl();
                for (int r = 0; r < 3; r++)
                    for (int c = 0; c < 3; c++) m.Cells[r * 4 + c] = _rotation[r * 3 + c];
                m.Cells[3] = Position[0]; m.Cells[7] = Position[1]; m.Cells[11] = Position[2];
                return m;
            }
            set
            {
                var m = ((MatrixImpl)value).Cells;
                for (int r = 0; r < 3; r++)
                    for (int c = 0; c < 3; c++) _rotation[r * 3 + c] = m[r * 4 + c];
                Position = new[] { m[3], m[7], m[11] };
                Owner.Dirty = true;
            }
        }
    }

    public partial class DockableWindowImpl
    {
        /// <summary>The window AddChild took, or null.</summary>
        public Control Child { get; private set; }

        /// <summary>Takes a tool's window (by handle) into this dockable window: the window's own frame
        /// stands for the dockable window's, with its title; it shows while the dockable window is visible.</summary>
        public void AddChild(IntPtr HWND)
        {
            Child = Control.FromHandle(HWND) ?? throw new ArgumentException("No window with handle " + HWND + " in this process.");
            Child.Text = Title;
            Child.Visible = Visible && !Deleted;
        }

        bool DockableWindow.Visible
        {
            get => Visible;
            set
            {
                Visible = value;
                if (Child != null && !Child.IsDisposed) Child.Visible = value && !Deleted;
            }
        }
    }

    public partial class DocumentImpl
    {
        private SelectSetImpl _selectSet;
        public SelectSetImpl SelectSetImpl => _selectSet ?? (_selectSet = new SelectSetImpl(Application));
        public SelectSet SelectSet => SelectSetImpl;
    }

    public partial class InventorApplication
    {
        /// <summary>Raised when a document's selection changed (the host shows it).</summary>
        public event EventHandler SelectionChanged;
        internal void OnSelectionChanged() => SelectionChanged?.Invoke(this, EventArgs.Empty);
    }

    public partial class SelectSetImpl : SelectSet
    {
        private readonly InventorApplication _app;
        public SelectSetImpl(InventorApplication app) { _app = app; }
        public List<object> Items { get; } = new List<object>();

        public void Clear() { Items.Clear(); _app.OnSelectionChanged(); }
        public void Select(object Entity) { Items.Add(Entity); _app.OnSelectionChanged(); }
        public void SelectMultiple(ObjectCollection Entities) { Items.AddRange(Entities.Cast<object>()); _app.OnSelectionChanged(); }
    }
}
