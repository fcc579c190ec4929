/*
 * Redeclares four members of IAutoLager under the same DispIds, so calls by DispId through either
 * interface reach the same members. For a ComImport interface the runtime builds the vtable only
 * from members declared in that interface, in written order, so these four fix the slots
 * early-bound calls use.
 */
namespace WelbeVex
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("324F0877-A30F-4470-ABB9-593A7D1FA7D2"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoLager2 : IAutoLager
    {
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
