/*
 * Declares COM interop interfaces for single server objects: a field with its description and edit
 * objects, an index with its fields, a data set description that builds data sets, index and field
 * descriptions, and image and strings objects. A field leads to its AutoFieldInfo through
 * FieldInfo and to a late-bound edit object through GetEditObject. A data set description leads to
 * a new AutoDataSet.
 */
namespace WelbeVex
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("1D12D3B2-6439-4B8F-8EB6-B6A1088223E8")]
    public interface AutoField : IAutoField5
    {
        [DispId(801)]
        AutoFieldInfo FieldInfo { [MethodImpl(MethodImplOptions.InternalCall), DispId(801)][return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The edit object comes back as a bare IDispatch typed as object. Nothing here ties an
        /// EditTyp value to an interface, so the caller chooses the cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(802)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetEditObject([In] EditTyp aTyp);
    }

    /// <summary>
    /// Values cross COM as their integer, 1 and 4 here, so a new member must carry the exact number
    /// the server uses rather than the next free one.
    /// </summary>
    public enum EditTyp
    {
        etStrings = 1,
        etImage = 4
    }

    [ComImport, Guid("1263C8DA-A53E-4C3B-914F-938BF1D8E487")]
    public interface AutoIndex : IAutoIndex
    {
        [DispId(1)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)][return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(3)]
        AutoIndexFields IndexFields { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    [ComImport, Guid("071B5D84-F755-4B1B-9CBC-78C6B2E2BBDC")]
    public interface AutoDataSetInfo : IAutoDataSetInfo4
    {
        /// <summary>
        /// CreateDataSet and CreateDataSetEx both return an AutoDataSet but are separate server
        /// calls, at dispatch ids 7 and 501.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AutoDataSet CreateDataSet();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(501)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AutoDataSet CreateDataSetEx();
    }

    [ComImport, Guid("EC62D261-A919-40B0-A5BE-2C4201B15D46"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface AutoIndexInfo : IAutoBase
    {
        [DispId(1)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)][return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(2)]
        string Info { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)][return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// This property is typed with the I-prefixed interface, unlike the Auto-prefixed
        /// collections returned elsewhere.
        /// </summary>
        [DispId(3)]
        IAutoIndexFieldInfos IndexFields { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// A ComImport interface's vtable holds only the members it declares itself, so the inherited
    /// members are declared again with new, in the order that sets their slots. Moving or dropping
    /// one shifts every early-bound call after it.
    /// </summary>
    [ComImport, Guid("B2B1A50A-978E-4DD2-95D4-2A15F9D814EF"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoFieldInfo2 : IAutoFieldInfo
    {
        [DispId(1000)]
        new IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(1000)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1001)]
        new IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall), DispId(1001)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1)]
        new string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)][return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(2)]
        new string Info { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)][return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(4)]
        new string FieldType { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)][return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(5)]
        new bool IsCalcField { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] get; }
        [DispId(9)]
        new int Size { [MethodImpl(MethodImplOptions.InternalCall), DispId(9)] get; }
        [DispId(10)]
        new string ValidChars { [MethodImpl(MethodImplOptions.InternalCall), DispId(10)][return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(201)]
        bool CanAccess { [MethodImpl(MethodImplOptions.InternalCall), DispId(201)] get; }
    }

    /// <summary>
    /// AutoFieldInfo and AutoFieldInfo2 add nothing to IAutoFieldInfo2 and differ only by Guid,
    /// which decides what a cast asks the server for.
    /// </summary>
    [ComImport, Guid("AC5F4B7A-83F4-4F61-A3DA-F3C888E58216")]
    public interface AutoFieldInfo : IAutoFieldInfo2
    {
    }

    [ComImport, Guid("0CC949D6-E7B1-4CAD-9D85-8F017976412E")]
    public interface AutoFieldInfo2 : IAutoFieldInfo2
    {
    }

    [ComImport, Guid("61CF3C4E-5115-475B-A020-2E5F59C97226")]
    public interface AutoImage : IAutoImage
    {
    }

    [ComImport, Guid("1F82721F-60E2-47B9-A901-85E1C744AF5C"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoStrings : IAutoBase
    {
        [DispId(2)]
        string Text { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)][return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(2)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; }
    }
}
