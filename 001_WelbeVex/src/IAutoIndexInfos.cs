/*
 * Wraps a COM collection for .NET iteration: GetEnumerator is bound to the COM new-enum DispId -4,
 * and its result passes through a custom marshaler that adapts IEnumVARIANT to IEnumerator.
 */
namespace WelbeVex
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("DEED36DC-2EB5-11D3-BA03-004005232B30")]
    public interface IAutoIndexInfos : IAutoBase, IEnumerable
    {
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();
    }
}
