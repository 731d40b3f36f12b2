// Stands in for the CAD host's file locations (Autodesk Inventor): the library folders of the
// active project, each a name (alias) and a path. Part of the stand-in application.
using System.Collections.Generic;
using System.Linq;

namespace Inventor.StandIn
{
    public partial class InventorApplication
    {
        private FileLocationsImpl _fileLocations;
        public FileLocationsImpl FileLocationsImpl => _fileLocations ?? (_fileLocations = new FileLocationsImpl());
        public FileLocations FileLocations => FileLocationsImpl;
    }

    /// <summary>The project's library folders; none unless added.</summary>
    public partial class FileLocationsImpl : FileLocations
    {
        public List<KeyValuePair<string, string>> LibraryList { get; } = new List<KeyValuePair<string, string>>();

        public void AddLibrary(string name, string path) => LibraryList.Add(new KeyValuePair<string, string>(name, path));

        /// <summary>Count, paths and names (aliases) of the library folders.</summary>
        public void Libraries(ref long Count, ref string[] Paths, ref string[] Names)
        {
            Count = LibraryList.Count;
            Paths = LibraryList.Select(l => l.Value).ToArray();
            Names = LibraryList.Select(l => l.Key).ToArray();
        }
    }
}
