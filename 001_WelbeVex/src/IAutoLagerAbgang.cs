/*
 * Declares a COM interface whose single member, Execute, takes no arguments, returns nothing and
 * is forwarded by the runtime under DispId 1.
 */
namespace WelbeVex
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("ABF5A60C-0156-497E-803D-4B30731FB5F1"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoLagerAbgang : IAutoBase
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        void Execute();
    }
}
