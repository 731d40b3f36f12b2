// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface BOM
    {
        BOMViews BOMViews { get; }
        bool PartsOnlyViewEnabled { get; set; }
        bool RequiresUpdate { get; }
        bool StructuredViewEnabled { get; set; }
        bool StructuredViewFirstLevelOnly { get; set; }
    }

    public interface BOMRow
    {
        BOMStructureEnum BOMStructure { get; }
        BOMRowsEnumerator ChildRows { get; }
        ComponentDefinitionsEnumerator ComponentDefinitions { get; }
        string ItemNumber { get; }
    }

    public interface BOMRowsEnumerator
    {
        int Count { get; }
        BOMRow this[int Index] { get; }
    }

    public interface BOMView
    {
        BOMRowsEnumerator BOMRows { get; }
    }

    public interface BOMViews
    {
        BOMView this[string Name] { get; }
    }

    public interface ComponentDefinitionsEnumerator
    {
        ComponentDefinition this[int Index] { get; }
    }
}
