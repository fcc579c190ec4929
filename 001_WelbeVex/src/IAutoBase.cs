/*
 * Declares IAutoBase, the root dual interface, through which each derived interface exposes its
 * Application and its Parent at dispatch ids 1000 and 1001, which the derived interfaces repeat.
 */
namespace WelbeVex
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("59C32205-3054-44AC-B431-1D131E02FE80"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoBase
    {
        [DispId(1000)]
        IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(1000)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1001)]
        IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall), DispId(1001)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }
}
