// Stands in for the OLE automation type library (stdole): only IPictureDisp with the member the code reads.
namespace stdole
{
    public interface IPictureDisp
    {
        int Handle { get; }
    }
}
