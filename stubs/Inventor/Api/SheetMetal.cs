// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    /// <summary>
    /// Unlike the host's GetEdgesOfType, where GetSideEdges is optional and defaults to False, this
    /// stub makes the caller pass it every time.
    /// </summary>
    public interface SheetMetalComponentDefinition : PartComponentDefinition
    {
        SheetMetalStyle ActiveSheetMetalStyle { get; }
        ASideDefinitions ASideDefinitions { get; }
        Bends Bends { get; }
        DataIO DataIO { get; }
        new SheetMetalFeatures Features { get; }
        FlatPattern FlatPattern { get; }
        bool HasFlatPattern { get; }
        bool HasMultipleSolidBodies { get; }
        iPartMember iPartMember { get; }
        bool IsiPartMember { get; }
        Parameter Thickness { get; }
        void Unfold();
        UnfoldMethod UnfoldMethod { get; set; }
        UnfoldMethods UnfoldMethods { get; }
        bool UseSheetMetalStyleThickness { get; set; }
    }

    public interface FlatPattern
    {
        SurfaceBody Body { get; }
        Face BottomFace { get; }
        void Edit();
        void ExitEdit();
        FlatPatternFeatures Features { get; }
        FlatBendResults FlatBendResults { get; }
        FlatPatternOrientations FlatPatternOrientations { get; }
        FlatPunchResults FlatPunchResults { get; }
        Edges GetEdgesOfType(FlatPatternEdgeTypeEnum EdgeType, bool GetSideEdges);
        double Length { get; }
        Box RangeBox { get; }
        PlanarSketches Sketches { get; }
        SurfaceBodies SurfaceBodies { get; }
        Face TopFace { get; }
        double Width { get; }
    }

    public interface FlatBendResult
    {
        double Angle { get; }
        Edge Edge { get; }
        double InnerRadius { get; }
        bool IsDirectionUp { get; }
        bool IsOnBottomFace { get; }
        double kFactor { get; }
    }

    public interface FlatBendResults : System.Collections.IEnumerable
    {
        int Count { get; }
    }

    public interface FlatPunchResult
    {
        bool IsDirectionUp { get; }
    }

    public interface FlatPunchResults : System.Collections.IEnumerable
    {
        int Count { get; }
    }

    public interface FlatPatternOrientation
    {
        bool FlipBaseFace { get; set; }
    }

    public interface FlatPatternOrientations
    {
        FlatPatternOrientation ActiveFlatPatternOrientation { get; }
    }

    public interface FlatPatternFeatures
    {
        CutFeatures CutFeatures { get; }
    }

    public interface ASideDefinition
    {
        Faces Faces { get; }
    }

    public interface ASideDefinitions
    {
        int Count { get; }
        ASideDefinition this[int Index] { get; }
    }

    public interface Bends
    {
        int Count { get; }
    }

    public interface iPartMember
    {
        DocumentDescriptor ReferencedDocumentDescriptor { get; }
    }

    public interface SheetMetalStyle
    {
        UnfoldMethod UnfoldMethod { get; }
    }

    public interface UnfoldMethod
    {
        BendAngleTypeEnum BendAngleType { get; }
        void Delete();
        bool InUse { get; }
        string kFactor { get; set; }
        string Name { get; }
        StyleLocationEnum StyleLocation { get; }
        UnfoldMethodTypeEnum UnfoldMethodType { get; }
    }

    public interface UnfoldMethods : System.Collections.IEnumerable
    {
        UnfoldMethod AddBendTableFromFile(string Name, string FullFileName);
        UnfoldMethod AddLinearUnfoldMethod(string Name, string KFactor);
    }

    public interface DataIO
    {
        void WriteDataToFile(string Format, string FullFileName);
    }

    public interface SheetMetalFeatures : PartFeatures, System.Collections.IEnumerable
    {
    }
}
