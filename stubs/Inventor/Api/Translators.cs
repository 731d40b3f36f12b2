// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface TranslatorAddIn : ApplicationAddIn
    {
        bool HasSaveCopyAsObjects(Document Source, TranslationContext Context, NameValueMap Options);
        bool HasSaveCopyAsOptions(Document Source, TranslationContext Context, NameValueMap Options);
        void Open(DataMedium Source, TranslationContext Context, NameValueMap Options, ref object Target);
        void SaveCopyAs(Document Source, TranslationContext Context, NameValueMap Options, DataMedium Target);
    }

    public interface TranslationContext
    {
        IOMechanismEnum Type { get; set; }
    }

    public interface DataMedium
    {
        string FileName { get; set; }
    }
}
