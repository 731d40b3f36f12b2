// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    /// <summary>
    /// In the host API, Copy and Reserved on MoveSketchObjects are optional, but this stub makes
    /// callers pass both.
    /// </summary>
    public interface PlanarSketch
    {
        object AddByProjectingEntity(Edge Entity);
        ObjectsEnumerator Dependents { get; }
        void Edit();
        void ExitEdit();
        Point2d ModelToSketchSpace(Point Point);
        void MoveSketchObjects(ObjectCollection Objects, Vector2d Translation, bool Copy, bool Reserved);
        string Name { get; set; }
        Profiles Profiles { get; }
        SketchCircles SketchCircles { get; }
        SketchEntitiesEnumerator SketchEntities { get; }
        TextBoxes TextBoxes { get; }
    }

    public interface PlanarSketches : System.Collections.IEnumerable
    {
        PlanarSketch Add(Face PlanarEntity, bool UseFaceEdges = false);
    }

    public interface SketchCircles
    {
        object AddByCenterRadius(Point2d Center, double Radius);
    }

    public interface SketchLine
    {
        LineSegment2d Geometry { get; }
    }

    public interface SketchEntity
    {
    }

    public interface SketchEntitiesEnumerator : System.Collections.IEnumerable
    {
    }

    public interface TextBox
    {
        string FormattedText { get; set; }
        HorizontalTextAlignmentEnum HorizontalJustification { get; set; }
        object Parent { get; }
        double Rotation { get; set; }
        TextStyle Style { get; }
        string Text { get; }
        VerticalTextAlignmentEnum VerticalJustification { get; set; }
    }

    public interface TextBoxes : System.Collections.IEnumerable
    {
        TextBox AddFitted(Point2d Position, string Text);
    }

    public interface TextStyle
    {
        double FontSize { get; }
    }

    public interface SketchedSymbol
    {
    }

    public interface SketchedSymbolDefinition
    {
    }
}
