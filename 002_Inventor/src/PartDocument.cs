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
    /// Local type-equivalent COM interface: TypeIdentifier plus the Guid let the runtime treat it
    /// as the interop assembly's PartDocument, so the Guid must stay unchanged.
    /// </summary>
    [ComImport, TypeIdentifier, DefaultMember("Type"), Guid("29F0D463-C114-11D2-B77F-0060B0F159EF")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface PartDocument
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
        PartComponentDefinition ComponentDefinition
        {
            [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig), DispId(83886338)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
