// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface PartFeatures
    {
        MarkFeatures MarkFeatures { get; }
        ReferenceFeatures ReferenceFeatures { get; }
    }

    public interface PartFeature
    {
        HealthStatusEnum HealthStatus { get; }
        string Name { get; }
        bool Suppressed { get; }
        SurfaceBody SurfaceBody { get; }
        ObjectTypeEnum Type { get; }
    }

    public interface CutFeature : PartFeature
    {
        Box RangeBox { get; }
    }

    public interface CutFeatures
    {
        CutFeature Add(CutDefinition Definition);
        CutDefinition CreateCutDefinition(Profile Profile);
    }

    public interface CutDefinition
    {
        void SetThroughAllExtent(PartFeatureExtentDirectionEnum Direction);
    }

    public interface ExtrudeFeature : PartFeature
    {
        Box RangeBox { get; }
    }

    public interface RectangularPatternFeature : PartFeature
    {
        ObjectCollection ParentFeatures { get; }
    }

    public interface CircularPatternFeature : PartFeature
    {
        ObjectCollection ParentFeatures { get; }
    }

    public interface CornerFeature : PartFeature
    {
        CornerDefinition Definition { get; }
        Parameters Parameters { get; }
    }

    public interface CornerDefinition
    {
        CornerOptions CornerOptions { get; }
    }

    public interface CornerOptions
    {
        CornerReliefShapeEnum CornerReliefShape { get; set; }
    }

    public interface MarkFeature : PartFeature
    {
        AttributeSets AttributeSets { get; }
        void Delete();
    }

    public interface MarkFeatures
    {
        MarkFeature Add(MarkDefinition Definition);
        MarkDefinition CreateMarkDefinition(ObjectCollection Profile, MarkStyle Style);
    }

    public interface MarkDefinition
    {
        PartFeatureExtentDirectionEnum Direction { get; set; }
    }

    public interface MarkStyle
    {
        string BackLayerName { get; set; }
        object Copy(string NewName);
        Color FrontLayerColor { get; set; }
        LineTypeEnum FrontLayerLineType { get; set; }
        string FrontLayerName { get; set; }
        MarkTypeEnum MarkDepthType { get; set; }
        MarkTextTypeEnum MarkTextType { get; set; }
        string Name { get; }
        string StrokesFontName { get; set; }
    }

    public interface MarkStyles : System.Collections.IEnumerable
    {
        int Count { get; }
        MarkStyle this[int Index] { get; }
        MarkStyle this[string Name] { get; }
    }

    public interface ReferenceFeature
    {
        object ReferenceComponent { get; }
    }

    public interface ReferenceFeatures
    {
        ReferenceFeature this[int Index] { get; }
    }

    /// <summary>
    /// Declares no members here, unlike Inventor's Profile, which exposes its paths and their
    /// count.
    /// </summary>
    public interface Profile
    {
    }

    public interface Profiles
    {
        /// <summary>
        /// Combine must be passed here, while Inventor's AddForSolid lets it be left out (true).
        /// </summary>
        Profile AddForSolid(bool Combine);
    }
}
