// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface AssemblyDocument : Document
    {
        new AssemblyComponentDefinition ComponentDefinition { get; }
        /// <summary>
        /// Only assembly and drawing documents declare SaveAs in this stub, while Inventor declares
        /// SaveAs on Document itself, so every document type has it there.
        /// </summary>
        void SaveAs(string FullFileName, bool SaveCopyAs);
    }

    public interface AssemblyComponentDefinition : ComponentDefinition
    {
        BOM BOM { get; }
        ComponentOccurrences Occurrences { get; }
    }

    public interface ComponentOccurrence
    {
        AttributeSets AttributeSets { get; }
        BOMStructureEnum BOMStructure { get; }
        ComponentDefinition Definition { get; }
        bool Grounded { get; set; }
        bool HasBodyOverride { get; }
        ComponentOccurrence ParentOccurrence { get; }
        DocumentDescriptor ReferencedDocumentDescriptor { get; }
        bool Suppressed { get; }
        Matrix Transformation { get; set; }
        bool Visible { get; set; }
    }

    public interface ComponentOccurrences : System.Collections.IEnumerable
    {
        ComponentOccurrence Add(string FullFileName, Matrix Position);
        ComponentOccurrencesEnumerator AllReferencedOccurrences(Document Document);
    }

    public interface ComponentOccurrencesEnumerator : System.Collections.IEnumerable
    {
        int Count { get; }
        ComponentOccurrence this[int Index] { get; }
    }

    public interface VirtualComponentDefinition : ComponentDefinition
    {
    }

    public interface DerivedPartComponent
    {
        DerivedPartDefinition Definition { get; set; }
        bool LinkedToFile { get; }
        ObjectCollection Parameters { get; }
        DocumentDescriptor ReferencedDocumentDescriptor { get; }
        bool SuppressLinkToFile { get; }
    }

    public interface DerivedPartComponents : System.Collections.IEnumerable
    {
        DerivedPartComponent Add(DerivedPartUniformScaleDef Definition);
        int Count { get; }
        DerivedPartUniformScaleDef CreateUniformScaleDef(string FullDocumentName);
        DerivedPartComponent this[int Index] { get; }
    }

    public interface DerivedPartDefinition
    {
        DerivedPartEntities Parameters { get; }
    }

    public interface DerivedPartEntities : System.Collections.IEnumerable
    {
        int Count { get; }
        DerivedPartEntity this[int Index] { get; }
    }

    public interface DerivedPartEntity
    {
        bool IncludeEntity { get; set; }
        object ReferencedEntity { get; }
    }

    public interface DerivedPartUniformScaleDef : DerivedPartDefinition
    {
        void ExcludeAll();
        DerivedPartMirrorPlaneEnum MirrorPlane { get; }
        DerivedPartEntities Solids { get; }
    }

    public interface ReferenceComponents
    {
        DerivedPartComponents DerivedPartComponents { get; }
    }
}
