// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface Asset
    {
        Asset CopyTo(PartDocument Target);
        string DisplayName { get; }
        string Name { get; }
    }

    public interface Assets
    {
        Asset this[string Name] { get; }
    }

    public interface AssetsEnumerator : System.Collections.IEnumerable
    {
        Asset this[string Name] { get; }
    }

    public interface AssetLibrary
    {
        AssetsEnumerator AppearanceAssets { get; }
        AssetsEnumerator MaterialAssets { get; }
    }

    public interface AssetLibraries
    {
        AssetLibrary this[string Name] { get; }
        AssetLibrary Open(string FullFileName);
    }
}
