// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface DrawingDocument : Document
    {
        void Activate();
        void SaveAs(string FullFileName, bool SaveCopyAs);
    }

    public interface Sheet
    {
        Border Border { get; }
        DrawingNotes DrawingNotes { get; }
        DrawingViews DrawingViews { get; }
        double Height { get; }
        PageOrientationTypeEnum Orientation { get; }
        DrawingSheetSizeEnum Size { get; }
        double Width { get; }
    }

    public interface Sheets
    {
        Sheet this[int Index] { get; }
    }

    public interface Border
    {
        Box2d RangeBox { get; }
    }

    public interface DrawingView
    {
        bool DisplayTangentEdges { get; set; }
        DrawingCurvesEnumerator DrawingCurves { get; }
        string Name { get; set; }
        DocumentDescriptor ReferencedDocumentDescriptor { get; }
    }

    public interface DrawingViews : System.Collections.IEnumerable
    {
        DrawingView AddBaseView(Document Model, Point2d Position, double Scale, ViewOrientationTypeEnum ViewOrientation, DrawingViewStyleEnum ViewStyle, object ModelViewName = null, object ArbitraryCamera = null, NameValueMap AdditionalOptions = null);
        DrawingView this[int Index] { get; }
    }

    public interface DrawingCurve
    {
        DrawingEdgeTypeEnum EdgeType { get; }
    }

    public interface DrawingCurvesEnumerator : System.Collections.IEnumerable
    {
    }

    public interface DrawingNotes
    {
        BendNotes BendNotes { get; }
    }

    public interface BendNotes
    {
        BendNote Add(DrawingCurve Curve);
    }

    /// <summary>
    /// Declares no members here, unlike Inventor's BendNote, which has its own properties and
    /// methods.
    /// </summary>
    public interface BendNote
    {
    }
}
