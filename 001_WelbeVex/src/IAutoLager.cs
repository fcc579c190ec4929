/*
 * Declares a COM object that reports its Application and Parent and offers InitLager, which takes
 * two BSTR strings and returns a bool. Three parameterless methods each hand back a further COM
 * interface object from the server.
 */
namespace WelbeVex
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("730CA179-B1B0-4BF3-8725-8B8FC8E163FB"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoLager : IAutoBase
    {
        /// <summary>
        /// DispIds 1000 and 1001 sit apart from the method ids 1 to 5, and both properties have a
        /// getter only.
        /// </summary>
        [DispId(1000)]
        IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(1000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1001)]
        IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall), DispId(1001)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The second argument carries Optional, so COM clients may leave it out; if the call
        /// fails, the failure HRESULT surfaces as an exception because the signature does not
        /// preserve it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        bool InitLager([In, MarshalAs(UnmanagedType.BStr)] string ArtikelNr, [In, Optional, MarshalAs(UnmanagedType.BStr)] string Waehrung);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AutoSeriennummern SerienNrObj();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AutoLagerAbgang Abgang();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AutoLagerEinbuchen Einbuchen();
    }
}
