/*
 * Exposes an image object of a COM server to .NET as a dual interface: the runtime forwards each
 * member call to the COM object, either through its vtable or by DispId through IDispatch.
 */
namespace WelbeVex
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("E9B55431-59A1-11D5-B08B-00C026283F7F")]
    public interface IAutoImage : IAutoBase
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        void Clear();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        void Save();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        void LoadFromFile([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        void SaveToFile([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        void SaveToStream([In, MarshalAs(UnmanagedType.IUnknown)] object Stream);
        /// <summary>
        /// Getter and setter share DispId 12, as a COM property get/put pair does, and the string
        /// crosses as a BSTR in both directions.
        /// </summary>
        [DispId(12)] string LinkFileName { [MethodImpl(MethodImplOptions.InternalCall), DispId(12)][return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(12)][param: In, MarshalAs(UnmanagedType.BStr)] set; }
    }
}
