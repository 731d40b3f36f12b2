// Stands in for the CAD host's API (Autodesk Inventor): declarations only, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

namespace Inventor
{
    public interface DrawingPrintManager
    {
        bool AllColorsAsBlack { get; set; }
        PrintColorModeEnum ColorMode { get; set; }
        int NumberOfCopies { get; set; }
        PrintOrientationEnum Orientation { get; set; }
        PaperSizeEnum PaperSize { get; set; }
        string Printer { get; set; }
        PrintRangeEnum PrintRange { get; set; }
        PrintScaleModeEnum ScaleMode { get; set; }
        void SubmitPrint();
    }
}
