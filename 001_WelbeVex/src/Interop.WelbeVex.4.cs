/*
 * Declares the managed view of a native dual COM interface for a data set object, so .NET code can
 * call it through the runtime's COM interop. No member has a managed body; each is an InternalCall
 * that the runtime sends either through a vtable slot, in declaration order, or through IDispatch
 * by its DispId. Strings are marshaled as BSTR and object values as VARIANT. A failing HRESULT
 * from the native side surfaces as an exception, and each declared return type stands for the
 * native out-retval value.
 */
namespace WelbeVex
{
    using System;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// The Guid has to equal the native interface ID, because the runtime asks the COM object for
    /// this interface by that value; with a different value, the cast to this interface fails at
    /// run time.
    /// </summary>
    [ComImport]
    [Guid("1514F90B-5DC1-4DF3-B208-D25F5F80E5E6")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDataSet13 : IAutoDataSet12
    {
        [DispId(1000)]
        IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall)][DispId(1000)][return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(1001)]
        IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall)][DispId(1001)][return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void First();

        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Last();

        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Prior();

        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Next();

        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit();

        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Append();

        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Post();

        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Cancel();

        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ClearFields();

        /// <summary>
        /// A bool in a COM interface marshals as VARIANT_BOOL by default, so any nonzero native
        /// value reads as true and zero as false.
        /// </summary>
        [DispId(12)]
        bool Bof { [MethodImpl(MethodImplOptions.InternalCall)][DispId(12)] get; }

        [DispId(13)]
        bool Eof { [MethodImpl(MethodImplOptions.InternalCall)][DispId(13)] get; }

        /// <summary>
        /// Both accessors share DispId 15; the In attribute on the setter makes the BSTR travel one
        /// way only, from managed to native.
        /// </summary>
        [DispId(15)]
        string Bookmark { [MethodImpl(MethodImplOptions.InternalCall)][DispId(15)][return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)][DispId(15)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// DispIds are neither ascending nor contiguous here: 14 follows 15, and 16 and 18 are
        /// absent. Late binding finds members only by these numbers, so renumbering one to tidy the
        /// list breaks calls made through IDispatch.
        /// </summary>
        [DispId(14)]
        int RecordCount { [MethodImpl(MethodImplOptions.InternalCall)][DispId(14)] get; }

        [DispId(22)]
        AutoFields Fields { [MethodImpl(MethodImplOptions.InternalCall)][DispId(22)][return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(17)]
        AutoIndices Indices { [MethodImpl(MethodImplOptions.InternalCall)][DispId(17)][return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(24)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetRangeStart();

        [DispId(25)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetRangeEnd();

        [DispId(26)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ApplyRange();

        [DispId(27)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CancelRange();

        [DispId(28)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetKey();

        [DispId(29)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GotoKey();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(30)]
        void GotoNearest();

        [DispId(32)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Insert();

        [DispId(19)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall)][DispId(19)][return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(33)]
        string Info { [MethodImpl(MethodImplOptions.InternalCall)][DispId(33)][return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PostNestedDataSet();

        [DispId(20)]
        string OrgName { [MethodImpl(MethodImplOptions.InternalCall)][DispId(20)][return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(21)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteTable();

        [DispId(23)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetInfoString();

        [DispId(31)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditRangeEnd();

        [DispId(35)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditRangeStart();

        [DispId(36)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsRanged();

        [DispId(37)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditKey();

        /// <summary>
        /// A read-write int property uses one DispId for getter and setter, so IDispatch tells the
        /// two apart by the invoke kind, not by the number.
        /// </summary>
        [DispId(42)]
        int KeyFieldCount { [MethodImpl(MethodImplOptions.InternalCall)][DispId(42)] get; [MethodImpl(MethodImplOptions.InternalCall)][DispId(42)][param: In] set; }

        [DispId(38)]
        bool IsEmpty { [MethodImpl(MethodImplOptions.InternalCall)][DispId(38)] get; }

        /// <summary>
        /// Each DateTime argument marshals as an OLE Automation DATE, a double counting days, so
        /// only millisecond precision survives the call and finer ticks are lost.
        /// </summary>
        [DispId(39)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetSatzDatum([In] DateTime ErstDat, [In][MarshalAs(UnmanagedType.BStr)] string ErstBzr, [In] DateTime AendDat, [In][MarshalAs(UnmanagedType.BStr)] string AendBzr);

        [DispId(40)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void StartTransaction();

        [DispId(41)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Commit();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(44)]
        void Rollback();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(45)]
        bool TryStartTransaction();

        [DispId(48)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void TransactionCorrupted();

        [DispId(47)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteAll();

        /// <summary>
        /// Both bool arguments go in as VARIANT_BOOL, and the result comes back the same way.
        /// </summary>
        [DispId(46)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool CheckDelete([In] bool aMeld, [In] bool aIgnoreWarnings);

        [DispId(49)]
        bool AutoSetSatzDatum { [MethodImpl(MethodImplOptions.InternalCall)][DispId(49)] get; [MethodImpl(MethodImplOptions.InternalCall)][DispId(49)][param: In] set; }

        [DispId(52)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UnLockTableAll();

        [DispId(56)]
        string Filter { [MethodImpl(MethodImplOptions.InternalCall)][DispId(56)][return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)][DispId(56)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(57)]
        bool Filtered { [MethodImpl(MethodImplOptions.InternalCall)][DispId(57)] get; [MethodImpl(MethodImplOptions.InternalCall)][DispId(57)][param: In] set; }

        [DispId(53)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool MoveFromToHistory();

        [DispId(54)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string DbFindNextNum();

        /// <summary>
        /// DispIds from here on are written in hexadecimal; the runtime treats them exactly like
        /// the decimal ones above.
        /// </summary>
        [DispId(0xc9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string IDString();

        /// <summary>
        /// The BSTR argument is copied in, and the returned BSTR is turned into a new managed
        /// string whose native buffer the marshaler frees.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x385)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string SetupNr([In][MarshalAs(UnmanagedType.BStr)] string VgbNr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x3ea)]
        void SetupLtzAendDat([In] DateTime LtzAend);

        [DispId(0x44d)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void StartSnapShotTransaction();

        [DispId(0x44f)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CachedOptimumReadOn();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x44e)]
        void EndSnapShotTransaction();

        [DispId(0x450)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CachedOptimumReadOff();

        [DispId(0x451)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CachedNext();

        [DispId(0x4b1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void WildcardRange([In][MarshalAs(UnmanagedType.BStr)] string Search);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x515)]
        bool SetupStatusPts();

        [DispId(0x579)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool CopyFromToHistory();

        /// <summary>
        /// The result is a plain int, and the members that follow take an int named Handle. The
        /// managed side keeps no record of these values, so matching each acquire with a
        /// ReleaseFieldList call is left entirely to callers.
        /// </summary>
        [DispId(0x5dd)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int AcquireFieldList([In][MarshalAs(UnmanagedType.BStr)] string Fields);

        [DispId(0x5de)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ReleaseFieldList([In] int Handle);

        /// <summary>
        /// MarshalAs Struct on an object return means the native VARIANT is converted to a managed
        /// object. A SAFEARRAY inside it arrives as a .NET array, and VT_EMPTY arrives as null.
        /// </summary>
        [DispId(0x5df)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object ReadFieldListValues([In] int Handle);

        /// <summary>
        /// RequestCount is a 16-bit short, so one call can ask for at most 32767 items. ItemCount
        /// is passed as a pointer that the native side fills, so callers need not initialize it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x5e0)]
        object ReadFieldListValuesChunk([In] int Handle, [In] short RequestCount, out int ItemCount);

        /// <summary>
        /// Values goes in as a VARIANT, so a managed array passed here is marshaled as a SAFEARRAY
        /// inside that VARIANT, and a scalar as a plain VARIANT.
        /// </summary>
        [DispId(0x5e1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void WriteFieldListValues([In] int Handle, [In][MarshalAs(UnmanagedType.Struct)] object Values);

        /// <summary>
        /// KeyValues is typed object and marshaled as a VARIANT, so the compiler accepts any value
        /// here. Whether a single value or an array matches the index is decided only when the
        /// native side reads it.
        /// </summary>
        [DispId(0x5e2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool FindKey([In][MarshalAs(UnmanagedType.BStr)] string IndexName, [In][MarshalAs(UnmanagedType.Struct)] object KeyValues);

        /// <summary>
        /// StartValues and EndValues are converted to two independent VARIANTs, so they may differ
        /// in shape, and nothing on the managed side checks that they match each other or the named
        /// index.
        /// </summary>
        [DispId(0x5e3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool SetRange([In][MarshalAs(UnmanagedType.BStr)] string IndexName, [In][MarshalAs(UnmanagedType.Struct)] object StartValues, [In][MarshalAs(UnmanagedType.Struct)] object EndValues);
    }
}
