// Stands in for the OLE automation type library (stdole): only IPictureDisp with the members the code uses.
namespace stdole
{
    public interface IPictureDisp
    {
        int Handle { get; }
        /// <summary>Stand-in only (no GDI handles here): writes the picture to a file as oleaut32's
        /// OleSavePictureFile does; a bitmap picture gives BMP data whatever the file's extension.</summary>
        void SaveAsFile(string FullFileName);
    }
}
