// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface Box
    {
        Point MaxPoint { get; }
        Point MinPoint { get; }
    }

    public interface Box2d
    {
        Point2d MaxPoint { get; }
        Point2d MinPoint { get; }
    }

    public interface Point
    {
        bool IsEqualTo(Point Point);
        void TransformBy(Matrix Matrix);
        /// <summary>
        /// X, Y and Z are read-only in this stub, while Inventor's Point lets each be set.
        /// </summary>
        double X { get; }
        double Y { get; }
        double Z { get; }
    }

    public interface Point2d
    {
        /// <summary>
        /// X and Y are read-only in this stub, while Inventor's Point2d lets both be set.
        /// </summary>
        double X { get; }
        double Y { get; }
    }

    /// <summary>
    /// Declares no members here, unlike Inventor's Vector, which has X, Y, Z and length members.
    /// </summary>
    public interface Vector
    {
    }

    /// <summary>
    /// Declares no members here, unlike Inventor's Vector2d, which has X and Y.
    /// </summary>
    public interface Vector2d
    {
    }

    public interface UnitVector
    {
        bool IsParallelTo(UnitVector Vector);
        double X { get; }
        double Y { get; }
        double Z { get; }
    }

    public interface Matrix
    {
        void GetMatrixData(ref double[] Data);
        void Invert();
        void PutMatrixData(double[] Data);
        void SetTranslation(Vector Translation, bool ResetMatrix);
    }

    /// <summary>
    /// Declares no members here, unlike Inventor's Cone, which describes its base point, axis and
    /// angle.
    /// </summary>
    public interface Cone
    {
    }

    public interface Cylinder
    {
        Point BasePoint { get; }
        double Radius { get; }
    }

    public interface Plane
    {
        UnitVector Normal { get; }
        Point RootPoint { get; }
    }

    public interface Face
    {
        Asset Appearance { get; set; }
        PartFeature CreatedByFeature { get; }
        EdgeLoops EdgeLoops { get; }
        Edges Edges { get; }
        SurfaceEvaluator Evaluator { get; }
        object Geometry { get; }
        Point GetClosestPointTo(Point Point);
        Point PointOnFace { get; }
        SurfaceTypeEnum SurfaceType { get; }
        ObjectsEnumerator ThreadInfos { get; }
    }

    public interface FaceProxy : Face
    {
        ComponentOccurrence ContainingOccurrence { get; }
        object NativeObject { get; }
    }

    public interface Faces : System.Collections.IEnumerable
    {
    }

    public interface Edge
    {
        AttributeSets AttributeSets { get; }
        CurveEvaluator Evaluator { get; }
        CurveTypeEnum GeometryType { get; }
        Vertex StartVertex { get; }
        Vertex StopVertex { get; }
    }

    public interface Edges : System.Collections.IEnumerable
    {
    }

    public interface EdgeLoop
    {
        Edges Edges { get; }
        bool IsOuterEdgeLoop { get; }
    }

    public interface EdgeLoops : System.Collections.IEnumerable
    {
    }

    public interface EdgeCollection : System.Collections.IEnumerable
    {
        void Add(object Edge);
        int Count { get; }
    }

    public interface Vertex
    {
        Point Point { get; }
    }

    public interface SurfaceBody
    {
        DataIO DataIO { get; }
        Faces Faces { get; }
        bool IsSolid { get; }
        string Name { get; }
        Box RangeBox { get; }
    }

    public interface SurfaceBodies : System.Collections.IEnumerable
    {
        int Count { get; }
        SurfaceBody this[int Index] { get; }
    }

    public interface SurfaceEvaluator
    {
        void GetNormalAtPoint(ref double[] Points, ref double[] Normals);
        void GetPointAtParam(ref double[] Params, ref double[] Points);
        Box2d ParamRangeRect { get; }
    }

    public interface CurveEvaluator
    {
        void GetLengthAtParam(double FromParam, double ToParam, ref double Length);
        void GetParamExtents(ref double MinParam, ref double MaxParam);
    }

    public interface ThreadInfo
    {
    }

    public interface TransientGeometry
    {
        Matrix CreateMatrix();
        Point CreatePoint(double X, double Y, double Z);
        Point2d CreatePoint2d(double X, double Y);
        UnitVector CreateUnitVector(double X, double Y, double Z);
        Vector CreateVector(double X, double Y, double Z);
        Vector2d CreateVector2d(double X, double Y);
    }

    public interface TransientBRep
    {
        SurfaceBody CreateSolidCylinderCone(Point BottomCenter, Point TopCenter, double MajorRadius, double MinorRadius, double TopRadius, object Optional);
        void DoBoolean(SurfaceBody Blank, SurfaceBody Tool, BooleanTypeEnum Operation);
    }

    public interface LineSegment2d
    {
        Point2d EndPoint { get; }
        Point2d StartPoint { get; }
    }
}
