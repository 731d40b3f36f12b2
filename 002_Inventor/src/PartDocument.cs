using Microsoft.VisualBasic;
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;
using System.Windows.Forms;

#pragma warning disable CS0108
#pragma warning disable CS1957
namespace Inventor
{
    /// <summary>
    /// The part document as a COM interface of the stand-in; it derives from Document, so the
    /// members a part shares with every document come from there. The Guid is the part
    /// document's interface id and stays unchanged.
    /// </summary>
    [ComImport, DefaultMember("Type"), Guid("29F0D463-C114-11D2-B77F-0060B0F159EF")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface PartDocument : Document
    {
        /// <summary>
        /// DispId 0 makes Type the default member, matching DefaultMember("Type").
        /// </summary>
        [DispId(0)]
        ObjectTypeEnum Type
        {
            [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(0)]
            get;
        }

        /// <summary>
        /// Calls dispatch by this DispId, so the member name can change but the number cannot.
        /// </summary>
        [DispId(83886338)]
        new PartComponentDefinition ComponentDefinition
        {
            [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(83886338)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        Asset ActiveAppearance { get; }
        Asset ActiveMaterial { get; set; }
        AssetsEnumerator AppearanceAssets { get; }
        Assets Assets { get; }
        string DatabaseRevisionId { get; }
        MarkStyles MarkStyles { get; }
        void SaveAs(string FullFileName, bool SaveCopyAs);
        string SubType { get; set; }
    }
}
