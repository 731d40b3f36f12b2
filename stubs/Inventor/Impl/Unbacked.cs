// Stands in for the CAD host API members (Autodesk Inventor) that no stand-in file backs yet: each
// line throws NotImplementedException. To back a member, delete its line here and write the real
// member in your own Impl file (the classes are partial).
using System;

namespace Inventor.StandIn
{
    public partial class InventorApplication
    {
        /// <summary>
        /// Every member here throws NotImplementedException on first use, where Inventor's own
        /// properties return live objects such as the active color scheme or the option sets.
        /// </summary>
        public ColorScheme ActiveColorScheme => throw new NotImplementedException();
        public AssetLibraries AssetLibraries => throw new NotImplementedException();
        public ColorSchemes ColorSchemes => throw new NotImplementedException();
        public DisplayOptions DisplayOptions => throw new NotImplementedException();
        public GeneralOptions GeneralOptions => throw new NotImplementedException();
        /// <summary>
        /// Inventor returns the full path of the default template for the given document type,
        /// system of measure and drafting standard; here the call throws instead.
        /// </summary>
        public string GetTemplateFile(DocumentTypeEnum DocumentType, SystemOfMeasureEnum SystemOfMeasure, DraftingStandardEnum DraftingStandard) => throw new NotImplementedException();
    }

    public partial class PartComponentDefinitionImpl
    {
        public RepresentationsManager RepresentationsManager => throw new NotImplementedException();
    }

    public partial class DerivedPartComponentsImpl
    {
        public DerivedPartComponent Add(DerivedPartUniformScaleDef Definition) => throw new NotImplementedException();
        public DerivedPartUniformScaleDef CreateUniformScaleDef(string FullDocumentName) => throw new NotImplementedException();
    }

    public partial class SheetMetalComponentDefinitionImpl
    {
        public new SheetMetalFeatures Features => throw new NotImplementedException();
        public iPartMember iPartMember => throw new NotImplementedException();
    }

    public partial class DesignProjectImpl
    {
        public object ActiveMaterialLibrary => throw new NotImplementedException();
    }

    public partial class TransientObjectsImpl
    {
        public EdgeCollection CreateEdgeCollection() => throw new NotImplementedException();
    }

    public partial class FlatPatternImpl
    {
        public Face BottomFace => throw new NotImplementedException();
        public FlatPatternFeatures Features => throw new NotImplementedException();
        public FlatPatternOrientations FlatPatternOrientations => throw new NotImplementedException();
        public Edges GetEdgesOfType(FlatPatternEdgeTypeEnum EdgeType, bool GetSideEdges) => throw new NotImplementedException();
        public PlanarSketches Sketches => throw new NotImplementedException();
        public Face TopFace => throw new NotImplementedException();
    }

    public partial class AssemblyComponentDefinitionImpl
    {
        public BOM BOM => throw new NotImplementedException();
        public PartFeatures Features => throw new NotImplementedException();
        public Material Material => throw new NotImplementedException();
        public PlanarSketches Sketches => throw new NotImplementedException();
        public SurfaceBodies SurfaceBodies => throw new NotImplementedException();
    }

    public partial class ComponentOccurrencesImpl
    {
        public ComponentOccurrence Add(string FullFileName, Matrix Position) => throw new NotImplementedException();
    }

    public partial class ComponentOccurrenceImpl
    {
        public AttributeSets AttributeSets => throw new NotImplementedException();
    }

    public partial class DocumentImpl
    {
        public ReferencedOLEFileDescriptors ReferencedOLEFileDescriptors => throw new NotImplementedException();
    }

    public partial class CommandManagerImpl
    {
        public void PostPrivateEvent(PrivateEventTypeEnum EventType, string Data) => throw new NotImplementedException();
    }

    public partial class ParametersImpl
    {
        public ReferenceParameters ReferenceParameters => throw new NotImplementedException();
    }

    public partial class PartDocumentImpl
    {
        public ObjectTypeEnum Type => throw new NotImplementedException();
        public Asset ActiveAppearance => throw new NotImplementedException();
        public Asset ActiveMaterial { get => throw new NotImplementedException(); set => throw new NotImplementedException(); }
        public AssetsEnumerator AppearanceAssets => throw new NotImplementedException();
        public Assets Assets => throw new NotImplementedException();
    }
}
