/*
 * Declares a COM interface with one parameterless call, Select, which the runtime forwards to the
 * COM object under DispId 4.
 */
namespace WelbeVex
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("20319AA0-A702-11D2-B95E-004005232B30"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoIndex : IAutoBase
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        void Select();
    }
}
