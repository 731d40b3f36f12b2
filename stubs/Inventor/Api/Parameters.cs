// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface Parameters : System.Collections.IEnumerable
    {
        Parameter this[int Index] { get; }
        ReferenceParameters ReferenceParameters { get; }
        UserParameters UserParameters { get; }
    }

    public interface Parameter
    {
        string Comment { get; set; }
        CustomPropertyFormat CustomPropertyFormat { get; }
        bool ExposedAsProperty { get; set; }
        string Expression { get; set; }
        string Name { get; }
        string Units { get; set; }
        double Value { get; set; }
    }

    public interface UserParameter : Parameter
    {
    }

    public interface UserParameters : System.Collections.IEnumerable
    {
        UserParameter AddByExpression(string Name, string Expression, int Units);
        int Count { get; }
        UserParameter this[string Name] { get; }
    }

    public interface ReferenceParameters
    {
    }

    public interface CustomPropertyFormat
    {
        CustomPropertyPrecisionEnum Precision { get; set; }
        bool ShowTrailingZeros { get; set; }
        bool ShowUnitsString { get; set; }
        string Units { get; set; }
    }
}
