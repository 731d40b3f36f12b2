// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface ClientGraphics
    {
        GraphicsNode AddNode(int Id);
        void Delete();
    }

    public interface ClientGraphicsCollection
    {
        ClientGraphics Add(string ClientId);
        ClientGraphics this[string ClientId] { get; }
    }

    public interface GraphicsDataSets
    {
        void Delete();
    }

    public interface GraphicsDataSetsCollection
    {
        GraphicsDataSets Add(string Name);
        GraphicsDataSets this[string Name] { get; }
    }

    public interface GraphicsNode
    {
        SurfaceGraphics AddSurfaceGraphics(SurfaceBody Body);
        TextGraphics AddTextGraphics();
    }

    public interface SurfaceGraphics
    {
        Color Color { get; set; }
    }

    public interface TextGraphics
    {
        Point Anchor { get; set; }
        bool Bold { get; set; }
        bool BurnThrough { get; set; }
        int DepthPriority { get; set; }
        double FontSize { get; set; }
        HorizontalTextAlignmentEnum HorizontalAlignment { get; set; }
        void PutTextColor(int Red, int Green, int Blue);
        string Text { get; set; }
        VerticalTextAlignmentEnum VerticalAlignment { get; set; }
    }
}
