// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface _Document
    {
    }

    public interface Document : _Document
    {
        /// <summary>
        /// Inventor declares ActiveSheet, Sheets and PrintManager only on DrawingDocument, and
        /// ComponentDefinition on part and assembly documents. Here every Document carries them.
        /// </summary>
        Sheet ActiveSheet { get; }
        DocumentsEnumerator AllReferencedDocuments { get; }
        AttributeManager AttributeManager { get; }
        BrowserPanes BrowserPanes { get; }
        void Close(bool SkipSave = false);
        object ComponentDefinition { get; }
        string DisplayName { get; set; }
        DocumentInterests DocumentInterests { get; }
        DocumentSubType DocumentSubType { get; }
        DocumentTypeEnum DocumentType { get; }
        string FullDocumentName { get; }
        string FullFileName { get; }
        GraphicsDataSetsCollection GraphicsDataSetsCollection { get; }
        bool NeedsMigrating { get; }
        DrawingPrintManager PrintManager { get; }
        PropertySets PropertySets { get; }
        ReferencedOLEFileDescriptors ReferencedOLEFileDescriptors { get; }
        bool RequiresUpdate { get; }
        void Save();
        SelectSet SelectSet { get; }
        void SetThumbnailSaveOption(ThumbnailSaveOptionEnum Option);
        Sheets Sheets { get; }
        stdole.IPictureDisp Thumbnail { get; }
        UnitsOfMeasure UnitsOfMeasure { get; }
        void Update();
        void Update2(bool AcceptErrorsAndContinue);
    }

    public interface Documents : System.Collections.IEnumerable
    {
        /// <summary>
        /// All three arguments are required here, while Inventor's Documents.Add lets
        /// TemplateFileName and CreateVisible be left out, with CreateVisible then true.
        /// </summary>
        Document Add(DocumentTypeEnum DocumentType, string TemplateFileName, bool CreateVisible);
        int Count { get; }
        Document ItemByName(string FullFileName);
        Document Open(string FullFileName, bool OpenVisible);
        Document OpenWithOptions(string FullFileName, NameValueMap Options, bool OpenVisible);
    }

    public interface DocumentsEnumerator : System.Collections.IEnumerable
    {
    }

    public interface DocumentSubType
    {
        string DocumentSubTypeID { get; }
    }

    public interface DocumentDescriptor
    {
        string FullDocumentName { get; }
        object ReferencedDocument { get; }
    }

    public interface DocumentInterests
    {
        bool HasInterest(string ClientId);
    }

    public interface UnitsOfMeasure
    {
        UnitsTypeEnum AngleUnits { get; }
        double ConvertUnits(double Value, UnitsTypeEnum InputUnits, UnitsTypeEnum OutputUnits);
        int LengthDisplayPrecision { get; set; }
        UnitsTypeEnum LengthUnits { get; set; }
    }

    public interface ReferencedOLEFileDescriptor
    {
        void Delete();
        string FullFileName { get; }
    }

    public interface ReferencedOLEFileDescriptors : System.Collections.IEnumerable
    {
        ReferencedOLEFileDescriptor Add(string FullFileName, OLEDocumentTypeEnum Type);
    }

    public interface AttributeManager
    {
        AttributeSetsEnumerator FindAttributeSets(string AttributeSetName, string AttributeName);
        ObjectCollection FindObjects(string AttributeSetName, string AttributeName, string AttributeValue = null);
    }

    public interface AttributeSet
    {
        /// <summary>
        /// Value is typed as string here, while Inventor takes any variant. So even an attribute
        /// declared as kDoubleType gets its value passed as text through this stub.
        /// </summary>
        Attribute Add(string AttributeName, ValueTypeEnum ValueType, string Value);
        void AddAttributes(string[] Names, ValueTypeEnum[] ValueTypes, object[] Values, bool Overwrite);
        void Delete();
        Attribute this[string Name] { get; }
        bool NameIsUsed(string Name);
    }

    public interface AttributeSets
    {
        AttributeSet Add(string Name, bool CopyWithOwner = false);
        AttributeSet this[string Name] { get; }
        bool NameIsUsed(string Name);
    }

    public interface Attribute
    {
        object Value { get; }
    }

    public interface AttributeSetsEnumerator : System.Collections.IEnumerable
    {
    }

    public interface ComponentDefinition
    {
        BOMStructureEnum BOMStructure { get; set; }
        ClientGraphicsCollection ClientGraphicsCollection { get; }
        object Document { get; }
        PartFeatures Features { get; }
        Material Material { get; }
        Parameters Parameters { get; }
        PropertySets PropertySets { get; }
        PlanarSketches Sketches { get; }
        SurfaceBodies SurfaceBodies { get; }
    }

    public interface PartComponentDefinition : ComponentDefinition
    {
        object FactoryDocument { get; }
        bool IsModelStateFactory { get; }
        bool IsModelStateMember { get; }
        MassProperties MassProperties { get; }
        ModelStates ModelStates { get; }
        ReferenceComponents ReferenceComponents { get; }
        RepresentationsManager RepresentationsManager { get; }
    }

    public interface MassProperties
    {
        double Mass { get; }
    }

    public interface Material
    {
        string Name { get; }
    }

    public interface ModelStates
    {
        MemberEditScopeEnum MemberEditScope { get; set; }
    }

    public interface RepresentationsManager
    {
        DesignViewRepresentation ActiveDesignViewRepresentation { get; }
        DesignViewRepresentations DesignViewRepresentations { get; }
    }

    public interface DesignViewRepresentation
    {
        void Activate();
    }

    public interface DesignViewRepresentations
    {
        DesignViewRepresentation this[string Name] { get; }
    }
}
