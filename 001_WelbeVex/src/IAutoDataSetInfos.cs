/*
 * Declares the IAutoDataSetInfos collection interface, which can be enumerated and gives keyed
 * access to values by name.
 */
#pragma warning disable CS1591

namespace WelbeVex
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("DEED36C8-2EB5-11D3-BA03-004005232B30")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDataSetInfos : IAutoBase, IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enumerator id; the custom marshaler turns the COM
        /// enumerator into an IEnumerator so foreach works.
        /// </summary>
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// SpecialName marks an indexed property getter; the VARIANT result comes back as object.
        /// </summary>
        [SpecialName]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_Values([In][MarshalAs(UnmanagedType.BStr)] string Name);
    }
}
