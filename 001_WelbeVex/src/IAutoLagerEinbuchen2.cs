/*
 * Redeclares only Execute, under the same DispId 23 as the base, so this interface's own vtable
 * holds just that one method after the IDispatch slots.
 */
namespace WelbeVex
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("E7992BCF-EA3B-4E40-BF9F-9538CBF717F3"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoLagerEinbuchen2 : IAutoLagerEinbuchen
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(23)]
        void Execute();
    }
}
