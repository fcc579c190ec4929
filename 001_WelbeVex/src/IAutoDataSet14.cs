/*
 * Declares a COM-imported interface through which managed code calls a data set object implemented
 * outside the runtime, so every member is a stub and its work happens in that object. Declaration
 * order fixes the vtable slots that early-bound calls use, and each DispId fixes the number that
 * late-bound calls use. The two orders differ in places, so neither may be changed. Strings cross
 * as BSTR, object values as VARIANT, bool as VARIANT_BOOL and DateTime as DATE.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace WelbeVex
{
    /// <summary>
    /// The runtime asks the COM object for this Guid when a reference is cast to the interface; if
    /// the Guid changes, the object no longer answers and the cast throws InvalidCastException.
    /// </summary>
    [ComImport]
    [Guid("6CEBD10F-8541-4B83-9CC6-D3CE87FE62F9")]
    [TypeLibType(4160)]
    public interface IAutoDataSet14 : IAutoDataSet13
    {
        /// <summary>
        /// InternalCall marks each body as supplied by the runtime's COM call path. With the
        /// default dual layout, First takes vtable slot 7 (after three IUnknown and four IDispatch
        /// slots), Last takes slot 8, and so on in declaration order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void First();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void Last();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void Prior();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void Next();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void Edit();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void Append();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void Post();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        void Cancel();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void Delete();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        void ClearFields();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(24)]
        void SetRangeStart();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(25)]
        void SetRangeEnd();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(26)]
        void ApplyRange();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(27)]
        void CancelRange();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(28)]
        void SetKey();
        /// <summary>
        /// The returned bool comes back as a VARIANT_BOOL, where true is -1 and false is 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(29)]
        bool GotoKey();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(30)]
        void GotoNearest();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(32)]
        void Insert();
        /// <summary>
        /// This member has DispId 11 but comes after DispId 32, because the slot follows its place
        /// in the declaration and not its DispId; moving it shifts every later slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        void PostNestedDataSet();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(21)]
        void DeleteTable();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(23)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetInfoString();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(31)]
        void EditRangeEnd();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(35)]
        void EditRangeStart();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(36)]
        bool IsRanged();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(37)]
        void EditKey();
        /// <summary>
        /// All four arguments are positional, a DateTime then a string, twice. Swapping the two
        /// dates or the two strings still compiles but sends them to the wrong parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(39)]
        void SetSatzDatum([In] DateTime ErstDat, [In][MarshalAs(UnmanagedType.BStr)] string ErstBzr, [In] DateTime AendDat, [In][MarshalAs(UnmanagedType.BStr)] string AendBzr);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(40)]
        void StartTransaction();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(41)]
        void Commit();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(44)]
        void Rollback();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(45)]
        bool TryStartTransaction();
        /// <summary>
        /// DispId 48 is declared before 47, so these two keep their slot order even though their
        /// numbers run the other way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(48)]
        void TransactionCorrupted();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(47)]
        void DeleteAll();
        /// <summary>
        /// The two bools are positional, so passing them in the wrong order compiles silently.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(46)]
        bool CheckDelete([In] bool aMeld, [In] bool aIgnoreWarnings);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(52)]
        void UnLockTableAll();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(53)]
        bool MoveFromToHistory();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(54)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string DbFindNextNum();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(201)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string IDString();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(901)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string SetupNr([In][MarshalAs(UnmanagedType.BStr)] string VgbNr);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1002)]
        void SetupLtzAendDat([In] DateTime LtzAend);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1101)]
        void StartSnapShotTransaction();
        /// <summary>
        /// DispIds 1103 and 1102 are interleaved with 1101 and 1104; keep the declaration order as
        /// it stands, because it decides the slots.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1103)]
        void CachedOptimumReadOn();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1102)]
        void EndSnapShotTransaction();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1104)]
        void CachedOptimumReadOff();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1105)]
        void CachedNext();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1201)]
        void WildcardRange([In][MarshalAs(UnmanagedType.BStr)] string Search);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1301)]
        bool SetupStatusPts();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1401)]
        bool CopyFromToHistory();
        /// <summary>
        /// The field names cross as a single BSTR, and the result is an int. The Release, Read and
        /// Write members below each take an int Handle of the same type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1501)]
        int AcquireFieldList([In][MarshalAs(UnmanagedType.BStr)] string Fields);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1502)]
        void ReleaseFieldList([In] int Handle);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1503)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ReadFieldListValues([In] int Handle);
        /// <summary>
        /// RequestCount is a short, so one call can ask for at most 32767 items. ItemCount is an
        /// out parameter, passed as a pointer that the COM object fills.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1504)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ReadFieldListValuesChunk([In] int Handle, [In] short RequestCount, out int ItemCount);
        /// <summary>
        /// Values is marshaled to a VARIANT; for example, an object[] becomes a SAFEARRAY of
        /// VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1505)]
        void WriteFieldListValues([In] int Handle, [In][MarshalAs(UnmanagedType.Struct)] object Values);
        /// <summary>
        /// KeyValues crosses as one VARIANT, so several key values are passed together as an array
        /// in a single object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1506)]
        bool FindKey([In][MarshalAs(UnmanagedType.BStr)] string IndexName, [In][MarshalAs(UnmanagedType.Struct)] object KeyValues);
        /// <summary>
        /// StartValues and EndValues are each marshaled to their own VARIANT, in the same way as
        /// KeyValues in FindKey.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1507)]
        bool SetRange([In][MarshalAs(UnmanagedType.BStr)] string IndexName, [In][MarshalAs(UnmanagedType.Struct)] object StartValues, [In][MarshalAs(UnmanagedType.Struct)] object EndValues);
    }
}
