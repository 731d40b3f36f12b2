// Stands in for the CAD host's model geometry (Autodesk Inventor B-rep and transient geometry) as
// the Mark Tool reaches it: a part's solid body with its planar faces (evaluator, plane, closest
// point), the sheet-metal A-side, points, vectors and matrices.
//
// FORMAT (extends DocumentReader.cs; millimetres in the file, centimetres inside):
//   <Body name="Solid1">
//     <Face id="1" origin="0,0,2" normal="0,0,1" uAxis="1,0,0" uRange="0,120" vRange="0,40"
//           aSide="true" pick="60,20"/>
//   </Body>
// A face is a rectangle on its plane: origin + u*uAxis + v*vAxis with u in uRange and v in vRange,
// vAxis = normal x uAxis. aSide="true" puts the face into the sheet-metal A-side definition.
// pick="u,v" marks the face (and the point on it) that the stand-in's selection hands out when a
// command asks the user to pick (Selection.cs). The element is only read; Save keeps it as it is.
//
// Public API for the other stand-in files and the tests:
//   PartComponentDefinitionImpl.Bodies (List<SurfaceBodyImpl>), .AllFaces(), .PickFace
//   FaceImpl: Id, Origin, NormalVector, UAxis, VAxis (double[3], cm), ToModel(u, v), IsASide, PickParam
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace Inventor.StandIn
{
    public partial class PartComponentDefinitionImpl
    {
        /// <summary>The solid bodies read from the file (Body elements).</summary>
        public List<SurfaceBodyImpl> Bodies { get; } = new List<SurfaceBodyImpl>();
        /// <summary>Set once the Body elements are read (other read hooks may need the faces first).</summary>
        public bool BodiesRead { get; set; }
        public SurfaceBodies SurfaceBodies => new SurfaceBodiesImpl(Bodies);
        public IEnumerable<FaceImpl> AllFaces() => Bodies.SelectMany(b => b.FaceList);
        /// <summary>The face the file marks for picking (pick="u,v"), or null.</summary>
        public FaceImpl PickFace => AllFaces().FirstOrDefault(f => f.PickParam != null);
    }

    public partial class SheetMetalComponentDefinitionImpl
    {
        public ASideDefinitions ASideDefinitions => new ASideDefinitionsImpl(AllFaces().Where(f => f.IsASide).ToList());
    }

    public static class FaceXml
    {
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        internal static double[] Numbers(string text) =>
            (text ?? "").Split(',').Select(s => double.Parse(s.Trim(), Inv)).ToArray();

        /// <summary>Reads the Body elements once; hooks that need the faces call it first.</summary>
        [XmlReadHook]
        public static void ReadBodies(DocumentImpl doc, XElement root)
        {
            if (!(doc is PartDocumentImpl part) || part.Definition.BodiesRead) return;
            var def = part.Definition;
            def.BodiesRead = true;
            foreach (var b in root.Elements("Body"))
            {
                var body = new SurfaceBodyImpl(def, (string)b.Attribute("name") ?? "Solid" + (def.Bodies.Count + 1));
                foreach (var f in b.Elements("Face"))
                {
                    var origin = Numbers((string)f.Attribute("origin")).Select(v => v / 10).ToArray();
                    var uRange = Numbers((string)f.Attribute("uRange")).Select(v => v / 10).ToArray();
                    var vRange = Numbers((string)f.Attribute("vRange")).Select(v => v / 10).ToArray();
                    var face = new FaceImpl(body, (string)f.Attribute("id"), origin,
                        Numbers((string)f.Attribute("normal")), Numbers((string)f.Attribute("uAxis")), uRange, vRange)
                    {
                        IsASide = (bool?)f.Attribute("aSide") ?? false,
                    };
                    if (f.Attribute("pick") != null) face.PickParam = Numbers((string)f.Attribute("pick")).Select(v => v / 10).ToArray();
                    body.FaceList.Add(face);
                }
                def.Bodies.Add(body);
            }
        }
    }

    public partial class SurfaceBodyImpl : SurfaceBody
    {
        public SurfaceBodyImpl(PartComponentDefinitionImpl definition, string name) { Definition = definition; Name = name; }
        public PartComponentDefinitionImpl Definition { get; }
        public string Name { get; }
        public List<FaceImpl> FaceList { get; } = new List<FaceImpl>();
        public Faces Faces => new FacesImpl(FaceList);
        public bool IsSolid => true;

        /// <summary>The box around the corners of all faces.</summary>
        public Box RangeBox
        {
            get
            {
                var corners = FaceList.SelectMany(f => new[] { f.ToModel(f.URange[0], f.VRange[0]), f.ToModel(f.URange[1], f.VRange[1]) }).ToList();
                if (corners.Count == 0) return new BoxImpl(new PointImpl(0, 0, 0), new PointImpl(0, 0, 0));
                return new BoxImpl(new PointImpl(corners.Min(c => c[0]), corners.Min(c => c[1]), corners.Min(c => c[2])),
                                   new PointImpl(corners.Max(c => c[0]), corners.Max(c => c[1]), corners.Max(c => c[2])));
            }
        }

        // Not backed: the stand-in body cannot write ACIS data.
        public DataIO DataIO => throw new NotImplementedException();
    }

    public partial class SurfaceBodiesImpl : SurfaceBodies
    {
        private readonly List<SurfaceBodyImpl> _list;
        public SurfaceBodiesImpl(List<SurfaceBodyImpl> list) { _list = list; }
        public int Count => _list.Count;
        public SurfaceBody this[int Index] => _list[Index - 1];
        public IEnumerator GetEnumerator() => _list.ToList().GetEnumerator();
    }

    public partial class FacesImpl : Faces
    {
        private readonly List<FaceImpl> _list;
        public FacesImpl(List<FaceImpl> list) { _list = list; }
        public int Count => _list.Count;
        public IEnumerator GetEnumerator() => _list.ToList().GetEnumerator();
    }

    /// <summary>A planar rectangular face. One instance per face of the file, handed out every time.</summary>
    public partial class FaceImpl : Face
    {
        public FaceImpl(SurfaceBodyImpl body, string id, double[] origin, double[] normal, double[] uAxis, double[] uRange, double[] vRange)
        {
            Body = body; Id = id; Origin = origin;
            NormalVector = Vec.Unit(normal);
            UAxis = Vec.Unit(uAxis);
            VAxis = Vec.Cross(NormalVector, UAxis);
            URange = uRange; VRange = vRange;
            Evaluator = new SurfaceEvaluatorImpl(this);
            Geometry = new PlaneImpl(this);
        }

        public SurfaceBodyImpl Body { get; }
        public string Id { get; }
        public double[] Origin { get; }
        public double[] NormalVector { get; }
        public double[] UAxis { get; }
        public double[] VAxis { get; }
        public double[] URange { get; }
        public double[] VRange { get; }
        public bool IsASide { get; set; }
        /// <summary>(u, v) in cm of the point the stand-in's selection picks on this face, or null.</summary>
        public double[] PickParam { get; set; }

        public double[] ToModel(double u, double v) =>
            new[] { Origin[0] + u * UAxis[0] + v * VAxis[0], Origin[1] + u * UAxis[1] + v * VAxis[1], Origin[2] + u * UAxis[2] + v * VAxis[2] };

        /// <summary>(u, v) of a model point projected onto the plane.</summary>
        public double[] ToParam(double[] p)
        {
            var d = Vec.Sub(p, Origin);
            return new[] { Vec.Dot(d, UAxis), Vec.Dot(d, VAxis) };
        }

        public SurfaceEvaluator Evaluator { get; }
        public object Geometry { get; }
        public SurfaceTypeEnum SurfaceType => SurfaceTypeEnum.kPlaneSurface;

        public Point PointOnFace
        {
            get { var p = ToModel((URange[0] + URange[1]) / 2, (VRange[0] + VRange[1]) / 2); return new PointImpl(p[0], p[1], p[2]); }
        }

        /// <summary>The nearest point of the face's rectangle.</summary>
        public Point GetClosestPointTo(Point Point)
        {
            var uv = ToParam(new[] { Point.X, Point.Y, Point.Z });
            double u = Math.Max(URange[0], Math.Min(URange[1], uv[0]));
            double v = Math.Max(VRange[0], Math.Min(VRange[1], uv[1]));
            var p = ToModel(u, v);
            return new PointImpl(p[0], p[1], p[2]);
        }

        /// <summary>Called late-bound on the face behind a proxy: the face itself (no body override here).</summary>
        public Face GetSourceFace(bool Recurse) => this;

        /// <summary>The feature that made the face: the body's base feature.</summary>
        public PartFeature CreatedByFeature => new BodyFeatureImpl(Body);

        /// <summary>No threads on a planar face.</summary>
        public ObjectsEnumerator ThreadInfos => null;

        // Not backed: edges, loops and appearances of faces.
        public Asset Appearance { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public EdgeLoops EdgeLoops => throw new NotImplementedException();
        public Edges Edges => throw new NotImplementedException();

        public override string ToString() => "Face " + Id;
    }

    /// <summary>The feature a body's faces were made by (the stand-in keeps one per body).</summary>
    public partial class BodyFeatureImpl : PartFeature
    {
        public BodyFeatureImpl(SurfaceBodyImpl body) { SurfaceBody = body; }
        public SurfaceBody SurfaceBody { get; }
        public string Name => SurfaceBody.Name;
        public HealthStatusEnum HealthStatus => default(HealthStatusEnum);
        public bool Suppressed => false;
        public ObjectTypeEnum Type => default(ObjectTypeEnum);
    }

    public partial class SurfaceEvaluatorImpl : SurfaceEvaluator
    {
        private readonly FaceImpl _face;
        public SurfaceEvaluatorImpl(FaceImpl face) { _face = face; }

        public Box2d ParamRangeRect => new Box2dImpl(new Point2dImpl(_face.URange[0], _face.VRange[0]), new Point2dImpl(_face.URange[1], _face.VRange[1]));

        /// <summary>Params: (u, v) pairs; Points: (x, y, z) triples.</summary>
        public void GetPointAtParam(ref double[] Params, ref double[] Points)
        {
            for (int i = 0; i + 1 < Params.Length && (i / 2) * 3 + 2 < Points.Length; i += 2)
            {
                var p = _face.ToModel(Params[i], Params[i + 1]);
                Array.Copy(p, 0, Points, (i / 2) * 3, 3);
            }
        }

        /// <summary>The plane's normal for every point.</summary>
        public void GetNormalAtPoint(ref double[] Points, ref double[] Normals)
        {
            for (int i = 0; i + 2 < Points.Length && i + 2 < Normals.Length; i += 3)
                Array.Copy(_face.NormalVector, 0, Normals, i, 3);
        }
    }

    public partial class PlaneImpl : Plane
    {
        private readonly FaceImpl _face;
        public PlaneImpl(FaceImpl face) { _face = face; }
        public UnitVector Normal => new UnitVectorImpl(_face.NormalVector[0], _face.NormalVector[1], _face.NormalVector[2]);
        public Point RootPoint => new PointImpl(_face.Origin[0], _face.Origin[1], _face.Origin[2]);
    }

    public partial class ASideDefinitionsImpl : ASideDefinitions
    {
        private readonly List<FaceImpl> _faces;
        public ASideDefinitionsImpl(List<FaceImpl> faces) { _faces = faces; }
        /// <summary>One definition when the file marks A-side faces, none otherwise.</summary>
        public int Count => _faces.Count == 0 ? 0 : 1;
        public ASideDefinition this[int Index] => Index == 1 && _faces.Count > 0 ? new ASideDefinitionImpl(_faces) : throw new ArgumentException("No A-side definition " + Index + ".");
    }

    public partial class ASideDefinitionImpl : ASideDefinition
    {
        private readonly List<FaceImpl> _faces;
        public ASideDefinitionImpl(List<FaceImpl> faces) { _faces = faces; }
        public Faces Faces => new FacesImpl(_faces);
    }

    // ------------------------------------------------------------------ transient geometry

    internal static class Vec
    {
        public static double Dot(double[] a, double[] b) => a[0] * b[0] + a[1] * b[1] + a[2] * b[2];
        public static double[] Sub(double[] a, double[] b) => new[] { a[0] - b[0], a[1] - b[1], a[2] - b[2] };
        public static double[] Cross(double[] a, double[] b) =>
            new[] { a[1] * b[2] - a[2] * b[1], a[2] * b[0] - a[0] * b[2], a[0] * b[1] - a[1] * b[0] };
        public static double[] Unit(double[] a)
        {
            double l = Math.Sqrt(Dot(a, a));
            return l == 0 ? new[] { 0.0, 0, 0 } : new[] { a[0] / l, a[1] / l, a[2] / l };
        }
    }

    public partial class InventorApplication
    {
        private TransientGeometryImpl _transientGeometry;
        public TransientGeometry TransientGeometry => _transientGeometry ?? (_transientGeometry = new TransientGeometryImpl());
    }

    public partial class TransientGeometryImpl : TransientGeometry
    {
        public Matrix CreateMatrix() => new MatrixImpl();
        public Point CreatePoint(double X = 0, double Y = 0, double Z = 0) => new PointImpl(X, Y, Z);
        public Point2d CreatePoint2d(double X = 0, double Y = 0) => new Point2dImpl(X, Y);
        public UnitVector CreateUnitVector(double X = 1, double Y = 0, double Z = 0)
        {
            var u = Vec.Unit(new[] { X, Y, Z });
            return new UnitVectorImpl(u[0], u[1], u[2]);
        }
        public Vector CreateVector(double X = 0, double Y = 0, double Z = 0) => new VectorImpl(X, Y, Z);
        public Vector2d CreateVector2d(double X = 0, double Y = 0) => new Vector2dImpl(X, Y);
    }

    public partial class PointImpl
    {
        /// <summary>Equal within the host's point tolerance (1e-8 cm).</summary>
        public bool IsEqualTo(Point Point) =>
            Math.Abs(X - Point.X) < 1e-8 && Math.Abs(Y - Point.Y) < 1e-8 && Math.Abs(Z - Point.Z) < 1e-8;

        /// <summary>Transforms the point in place.</summary>
        public void TransformBy(Matrix Matrix)
        {
            var m = ((MatrixImpl)Matrix).Cells;
            double x = m[0] * X + m[1] * Y + m[2] * Z + m[3];
            double y = m[4] * X + m[5] * Y + m[6] * Z + m[7];
            double z = m[8] * X + m[9] * Y + m[10] * Z + m[11];
            X = x; Y = y; Z = z;
        }
    }

    public partial class Point2dImpl : Point2d
    {
        public Point2dImpl(double x, double y) { X = x; Y = y; }
        public double X { get; set; }
        public double Y { get; set; }
    }

    public partial class Box2dImpl : Box2d
    {
        public Box2dImpl(Point2d min, Point2d max) { MinPoint = min; MaxPoint = max; }
        public Point2d MinPoint { get; }
        public Point2d MaxPoint { get; }
    }

    public partial class UnitVectorImpl : UnitVector
    {
        public UnitVectorImpl(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; }
        public double Y { get; }
        public double Z { get; }
        public bool IsParallelTo(UnitVector Vector) =>
            Vec.Dot(Vec.Cross(new[] { X, Y, Z }, new[] { Vector.X, Vector.Y, Vector.Z }), Vec.Cross(new[] { X, Y, Z }, new[] { Vector.X, Vector.Y, Vector.Z })) < 1e-12;
    }

    public partial class VectorImpl : Vector
    {
        public VectorImpl(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; }
        public double Y { get; }
        public double Z { get; }
    }

    public partial class Vector2dImpl : Vector2d
    {
        public Vector2dImpl(double x, double y) { X = x; Y = y; }
        public double X { get; }
        public double Y { get; }
    }

    /// <summary>A 4x4 matrix, row-major; the translation is in the last column (cells 3, 7, 11).</summary>
    public partial class MatrixImpl : Matrix
    {
        public double[] Cells { get; } = { 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1 };

        public void GetMatrixData(ref double[] Data)
        {
            if (Data == null || Data.Length < 16) Data = new double[16];
            Array.Copy(Cells, Data, 16);
        }

        public void PutMatrixData(double[] Data) => Array.Copy(Data, Cells, 16);

        public void SetTranslation(Vector Translation, bool ResetMatrix = false)
        {
            var t = (VectorImpl)Translation;
            if (ResetMatrix) Array.Copy(new MatrixImpl().Cells, Cells, 16);
            Cells[3] = t.X; Cells[7] = t.Y; Cells[11] = t.Z;
        }

        /// <summary>Inverts a rigid transformation (rotation and translation) in place.</summary>
        public void Invert()
        {
            var m = (double[])Cells.Clone();
            // Transposed rotation, translation -R^T t.
            for (int r = 0; r < 3; r++)
                for (int c = 0; c < 3; c++)
                    Cells[r * 4 + c] = m[c * 4 + r];
            for (int r = 0; r < 3; r++)
                Cells[r * 4 + 3] = -(m[0 * 4 + r] * m[3] + m[1 * 4 + r] * m[7] + m[2 * 4 + r] * m[11]);
        }
    }
}
