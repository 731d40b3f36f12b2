// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface Application
    {
        bool _LibraryDocumentModifiable { get; set; }
        ColorScheme ActiveColorScheme { get; }
        Document ActiveDocument { get; }
        Document ActiveEditDocument { get; }
        View ActiveView { get; }
        ApplicationAddIns ApplicationAddIns { get; }
        AssetLibraries AssetLibraries { get; }
        string Caption { get; }
        ColorSchemes ColorSchemes { get; }
        CommandManager CommandManager { get; }
        DesignProjectManager DesignProjectManager { get; }
        DisplayOptions DisplayOptions { get; }
        Documents Documents { get; }
        FileLocations FileLocations { get; }
        FileOptions FileOptions { get; }
        GeneralOptions GeneralOptions { get; }
        /// <summary>
        /// All three arguments must be passed here, while Inventor's GetTemplateFile lets
        /// SystemOfMeasure and DraftingStandard be left out and falls back to the default system
        /// and standard.
        /// </summary>
        string GetTemplateFile(DocumentTypeEnum DocumentType, SystemOfMeasureEnum SystemOfMeasure, DraftingStandardEnum DraftingStandard);
        string LanguageCode { get; }
        int MainFrameHWND { get; }
        bool SilentOperation { get; set; }
        SoftwareVersion SoftwareVersion { get; }
        ThemeManager ThemeManager { get; }
        TransientBRep TransientBRep { get; }
        TransientGeometry TransientGeometry { get; }
        TransientObjects TransientObjects { get; }
        UserInterfaceManager UserInterfaceManager { get; }
        ApplicationEvents ApplicationEvents { get; }
    }

    public interface ApplicationAddIn
    {
        bool Activated { get; }
        string DisplayName { get; }
    }

    public interface ApplicationAddIns : System.Collections.IEnumerable
    {
        ApplicationAddIn ItemById(string ClientId);
    }

    public interface ApplicationAddInServer
    {
        void Activate(ApplicationAddInSite AddInSiteObject, bool FirstTime);
        void Deactivate();
        void ExecuteCommand(int CommandID);
        object Automation { get; }
    }

    public interface ApplicationAddInSite
    {
        Application Application { get; }
    }

    public interface SoftwareVersion
    {
        string DisplayVersion { get; }
        int Major { get; }
        string ServicePack { get; }
    }

    public interface ThemeManager
    {
        Theme ActiveTheme { get; }
    }

    public interface Theme
    {
        string Name { get; }
    }

    public interface DesignProjectManager
    {
        DesignProject ActiveDesignProject { get; }
    }

    public interface DesignProject
    {
        object ActiveMaterialLibrary { get; }
        string DesignDataPath { get; }
        MultiUserModeEnum ProjectType { get; }
        StylesLibraryAccessEnum StylesLibraryAccess { get; }
        string TemplatesPath { get; }
        bool TemplatesPathOverridden { get; }
    }

    public interface FileLocations
    {
        void Libraries(ref long Count, ref string[] Paths, ref string[] Names);
    }

    public interface FileOptions
    {
        string TemplatesPath { get; }
    }

    public interface GeneralOptions
    {
        bool Show3DIndicator { get; set; }
    }

    public interface DisplayOptions
    {
        int NewWindowDisplayMode { get; set; }
    }

    public interface ColorScheme
    {
        void Activate();
        string Name { get; }
    }

    public interface ColorSchemes
    {
        BackgroundTypeEnum BackgroundType { get; set; }
        /// <summary>
        /// In this stub a color scheme can be looked up only by name, while Inventor's ColorSchemes
        /// indexer also accepts a number.
        /// </summary>
        ColorScheme this[string Name] { get; }
    }

    /// <summary>Creatable stand-in for the apprentice server; the code only creates it.</summary>
    public class ApprenticeServerComponent
    {
    }
}
