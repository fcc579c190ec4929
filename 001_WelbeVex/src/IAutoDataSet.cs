/*
 * Declares the data set COM interfaces. These cover a record cursor with First, Last, Prior, Next,
 * Bof and Eof; editing through Edit, Append, Post, Cancel and Delete; key lookups and ranges;
 * transactions; and record stamps through SetSatzDatum. Fields, Indices and NestedDataSets lead to
 * collection interfaces. AutoDataSet is the type that CreateDataSet, CreateDataSetEx, MandList and
 * the nested indexer hand out. Every member is InternalCall, so each property read or method call
 * is a call into the server object, and the declarations enforce no call order.
 */
namespace WelbeVex
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("B9FD0948-0149-462E-B684-6492DBEFD329"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDataSet : IAutoBase
    {
        /// <summary>
        /// Repeated from IAutoBase so that they take this interface's first vtable slots, which a
        /// ComImport interface needs because it does not inherit slots.
        /// </summary>
        [DispId(1000)]
        IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(1000)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1001)]
        IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall), DispId(1001)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        void First();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        void Last();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        void Prior();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        void Next();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        void Edit();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        void Append();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        void Post();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        void Cancel();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        void Delete();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        void PostNestedDataSet();
        /// <summary>
        /// Bof and Eof are read from the server on every access, so a loop that tests Eof calls the
        /// server on each pass.
        /// </summary>
        [DispId(12)]
        bool Bof { [MethodImpl(MethodImplOptions.InternalCall), DispId(12)] get; }
        [DispId(13)]
        bool Eof { [MethodImpl(MethodImplOptions.InternalCall), DispId(13)] get; }
        [DispId(14)]
        int RecordCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(14)] get; }
        /// <summary>
        /// Dispatch ids need not follow declaration order, as with Fields at 22 before Indices at
        /// 17. Early-bound calls use the slot given by declaration order and late-bound calls use
        /// the DispId, so both have to stay as they are.
        /// </summary>
        [DispId(22)]
        AutoFields Fields { [MethodImpl(MethodImplOptions.InternalCall), DispId(22)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(17)]
        AutoIndices Indices { [MethodImpl(MethodImplOptions.InternalCall), DispId(17)][return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// NestedDataSets returns the enumerable collection below, indexed by a VARIANT and
        /// walkable with foreach.
        /// </summary>
        [DispId(18)]
        AutoNestedDataSets NestedDataSets { [MethodImpl(MethodImplOptions.InternalCall), DispId(18)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(19)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(19)][return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Range and key members come in groups: SetRangeStart, SetRangeEnd, ApplyRange and
        /// CancelRange, then SetKey, EditKey and GotoKey. None of them takes arguments, so these
        /// declarations pass no key values themselves.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(24)]
        void SetRangeStart();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(25)]
        void SetRangeEnd();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(26)]
        void ApplyRange();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(27)]
        void CancelRange();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(28)]
        void SetKey();
        /// <summary>
        /// GotoKey and IsRanged report through a bool return, which the caller has to test.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(29)]
        bool GotoKey();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(36)]
        bool IsRanged();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(37)]
        void EditKey();
        /// <summary>
        /// KeyFieldCount is a plain int read and written on the server object; no range is checked
        /// here.
        /// </summary>
        [DispId(42)]
        int KeyFieldCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(42)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(42)][param: In] set; }
        /// <summary>
        /// Both DateTime arguments are marshalled as OLE Automation DATE values, which are doubles
        /// that drop DateTime.Kind. The two names go as BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(39)]
        void SetSatzDatum([In] DateTime ErstDat, [In, MarshalAs(UnmanagedType.BStr)] string ErstBzr, [In] DateTime AendDat, [In, MarshalAs(UnmanagedType.BStr)] string AendBzr);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(41)]
        void Commit();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(44)]
        void Rollback();
        /// <summary>
        /// Unlike Commit and Rollback, TryStartTransaction returns a bool, so the caller has to
        /// check it before relying on a transaction being open.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(45)]
        bool TryStartTransaction();
        /// <summary>
        /// AutoSetSatzDatum is a read/write flag held on the server object.
        /// </summary>
        [DispId(49)]
        bool AutoSetSatzDatum { [MethodImpl(MethodImplOptions.InternalCall), DispId(49)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(49)][param: In] set; }
    }

    /// <summary>
    /// IAutoDataset10 declares members of IAutoDataSet again with new and the same dispatch ids,
    /// then appends SetupLtzAendDat; the order here sets its vtable slots.
    /// </summary>
    [ComImport, Guid("9A7B823E-7B40-4FEE-8190-729FEB8C60DF"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDataset10 : IAutoDataSet9
    {
        [DispId(1000)]
        new IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(1000)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1001)]
        new IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall), DispId(1001)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        new void First();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        new void Last();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        new void Prior();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        new void Next();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        new void Edit();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        new void Append();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        new void Post();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        new void Cancel();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        new void Delete();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        new void PostNestedDataSet();
        [DispId(12)]
        new bool Bof { [MethodImpl(MethodImplOptions.InternalCall), DispId(12)] get; }
        [DispId(13)]
        new bool Eof { [MethodImpl(MethodImplOptions.InternalCall), DispId(13)] get; }
        [DispId(14)]
        new int RecordCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(14)] get; }
        [DispId(22)]
        new AutoFields Fields { [MethodImpl(MethodImplOptions.InternalCall), DispId(22)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(17)]
        new AutoIndices Indices { [MethodImpl(MethodImplOptions.InternalCall), DispId(17)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(19)]
        new string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(19)][return: MarshalAs(UnmanagedType.BStr)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(24)]
        new void SetRangeStart();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(25)]
        new void SetRangeEnd();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(26)]
        new void ApplyRange();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(27)]
        new void CancelRange();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(28)]
        new void SetKey();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(29)]
        new bool GotoKey();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(36)]
        new bool IsRanged();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(37)]
        new void EditKey();
        [DispId(42)]
        new int KeyFieldCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(42)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(42)][param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(39)]
        new void SetSatzDatum([In] DateTime ErstDat, [In, MarshalAs(UnmanagedType.BStr)] string ErstBzr, [In] DateTime AendDat, [In, MarshalAs(UnmanagedType.BStr)] string AendBzr);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(41)]
        new void Commit();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(44)]
        new void Rollback();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(45)]
        new bool TryStartTransaction();
        [DispId(49)]
        new bool AutoSetSatzDatum { [MethodImpl(MethodImplOptions.InternalCall), DispId(49)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(49)][param: In] set; }
        /// <summary>
        /// SetupLtzAendDat takes one DateTime, marshalled as a DATE like those of SetSatzDatum.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1002)]
        new void SetupLtzAendDat([In] DateTime LtzAend);
    }

    /// <summary>
    /// AutoDataSet adds nothing to IAutoDataSet14; its own Guid is what a cast asks the server for.
    /// </summary>
    [ComImport, Guid("204F96E7-DA71-4E79-830D-7FEB03F90D7C")]
    public interface AutoDataSet : IAutoDataSet14
    {
    }

    /// <summary>
    /// A dual, dispatchable collection that is also IEnumerable, so foreach over it goes through
    /// the enumerator below.
    /// </summary>
    [ComImport, Guid("71CB75A7-29DB-4267-85D5-6F55A1DD622E"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface AutoNestedDataSets : IAutoBase, IEnumerable
    {
        [DispId(0)]
        AutoDataSet this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)][return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// DispId -4 is the standard COM enumerator id, and the custom marshaler turns the server's
        /// IEnumVARIANT into a .NET IEnumerator. The new keyword hides IEnumerable.GetEnumerator
        /// for code typed as this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }
}
