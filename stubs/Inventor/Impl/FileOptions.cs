// Stands in for the CAD host's application options (Autodesk Inventor): FileOptions, the
// application-wide default templates folder. Part of the stand-in application.
using System.IO;

namespace Inventor.StandIn
{
    public partial class InventorApplication
    {
        private FileOptionsImpl _fileOptions;
        public FileOptionsImpl FileOptionsImpl => _fileOptions ?? (_fileOptions = new FileOptionsImpl(this));
        public FileOptions FileOptions => FileOptionsImpl;
    }

    /// <summary>TemplatesPath: set, or the "Templates" folder of the Design Data folder.</summary>
    public partial class FileOptionsImpl : FileOptions
    {
        private readonly InventorApplication _app;
        private string _templatesPath;
        public FileOptionsImpl(InventorApplication app) { _app = app; }
        public string TemplatesPath
        {
            get => _templatesPath ?? Path.Combine(_app.DesignDataPath, "Templates") + Path.DirectorySeparatorChar;
            set => _templatesPath = value;
        }
    }
}
