// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface PropertySets
    {
        PropertySet this[string Name] { get; }
    }

    public interface PropertySet : System.Collections.IEnumerable
    {
        Property Add(object Value, string Name);
        Property this[string Name] { get; }
        Property ItemByPropId(int PropId);
    }

    public interface Property
    {
        string DisplayName { get; }
        string Expression { get; }
        string Name { get; }
        object Value { get; set; }
    }

    public interface IPictureDisp
    {
        int Handle { get; }
    }
}
