/*
 * Declares COM interop interfaces for the server's collection objects: the fields of a data set,
 * its indices and their fields, data set descriptions, and nested data set descriptions. No
 * managed code runs behind them. Each member is marked InternalCall and reaches the server through
 * the runtime wrapper, early-bound by declaration order or late-bound by its DispId.
 */
namespace WelbeVex
{
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("8753ED7D-7257-41C9-A20B-A2C1D20F80B4")]
    public interface AutoFields : IAutoFields
    {
        /// <summary>
        /// DispId 0 makes this the COM default member, so late-bound clients can index without
        /// naming it. Index goes as a VARIANT, so the server decides which kinds of key it accepts.
        /// </summary>
        [DispId(0)]
        AutoField this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; }
    }

    [ComImport, Guid("D3B4FB00-AE45-466B-A537-88FCBB095265")]
    public interface AutoIndices : IAutoIndices
    {
        [DispId(0)]
        AutoIndex this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    [ComImport, Guid("D9C5E83C-6B90-4476-B73A-D6B36EB7AD26")]
    public interface AutoIndexFields : IAutoIndexFields
    {
        [DispId(0)]
        AutoField this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    [ComImport, Guid("53BF907A-CD73-451E-A533-0E00C261F341")]
    public interface AutoDataSetInfos : IAutoDataSetInfos
    {
        [DispId(0)]
        AutoDataSetInfo this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; }
        /// <summary>
        /// Values takes a name as a BSTR and returns a VARIANT typed as object, which the caller
        /// has to cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Values([In, MarshalAs(UnmanagedType.BStr)] string Name);
    }

    [ComImport, Guid("3A715AE4-140B-4000-A40B-918BE2105AD9")]
    public interface AutoFieldInfos : IAutoFieldInfos
    {
    }

    [ComImport, Guid("B43F797D-2F19-4E5A-AF33-17DDC42A4D21")]
    public interface AutoIndexInfos : IAutoIndexInfos
    {
    }

    [ComImport, Guid("E2B5EB00-2C92-4960-8C8F-485D2A73805D"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface AutoNestedDataSetInfos : IAutoBase, IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard COM enumerator id. The custom marshaler wraps the server's
        /// IEnumVARIANT as a .NET IEnumerator, so foreach over this collection works.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }
}
