// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface TransientObjects
    {
        Color CreateColor(int Red, int Green, int Blue);
        DataMedium CreateDataMedium();
        EdgeCollection CreateEdgeCollection();
        NameValueMap CreateNameValueMap();
        ObjectCollection CreateObjectCollection();
        TranslationContext CreateTranslationContext();
    }

    public interface NameValueMap
    {
        void Add(string Name, object Value);
        object this[string Name] { get; set; }
        /// <summary>The code writes map.Value("key") = v; VB reads that as map.Value.Item("key") = v, so Value hands back the map itself.</summary>
        NameValueMap Value { get; }
    }

    public interface ObjectCollection : System.Collections.IEnumerable
    {
        void Add(object Item);
        int Count { get; }
        object this[int Index] { get; }
    }

    public interface ObjectsEnumerator : System.Collections.IEnumerable
    {
        int Count { get; }
        object this[int Index] { get; }
    }

    public interface Color
    {
        byte Blue { get; }
        byte Green { get; }
        byte Red { get; }
        void SetColor(int Red, int Green, int Blue);
    }
}
