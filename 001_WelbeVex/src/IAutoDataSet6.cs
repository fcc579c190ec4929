/*
 * Declares the COM dual interface IAutoDataSet6, which extends IAutoDataSet5 with one more method,
 * IDString. As in the base interface, every inherited member, including MoveFromToHistory and
 * DbFindNextNum, is declared again with `new` and the same DispId. The order of declarations sets
 * the vtable layout that early-bound calls use. Any member added here must go after DbFindNextNum
 * so that the slots inherited from IAutoDataSet5 stay at the same offsets.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace WelbeVex
{
    /// <summary>
    /// This interface has its own IID. If the object behind a wrapper does not implement it,
    /// casting to IAutoDataSet6 fails, even when casting to IAutoDataSet5 succeeds.
    /// </summary>
    [ComImport]
    [Guid("C1166631-741D-4C1F-B09F-8E866CA9F45D")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDataSet6 : IAutoDataSet5
    {
        /// <summary>
        /// These redeclarations must match IAutoDataSet5 member for member: same order, same
        /// DispIds, same MarshalAs settings. Any difference moves later slots, and early-bound
        /// calls then reach the wrong method.
        /// </summary>
        [DispId(1000)]
        new IAutoApplication Application
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1000)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1001)]
        new IAutoBase Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1001)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Navigation and editing methods take no arguments and return void. A failing HRESULT
        /// still surfaces as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        new void First();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        new void Last();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        new void Prior();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        new void Next();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        new void Edit();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        new void Append();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        new void Post();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        new void Cancel();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        new void Delete();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        new void ClearFields();

        /// <summary>
        /// Bof and Eof are read-only bool properties, marshalled as VARIANT_BOOL.
        /// </summary>
        [DispId(12)]
        new bool Bof
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(12)]
            get;
        }

        [DispId(13)]
        new bool Eof
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(13)]
            get;
        }

        /// <summary>
        /// The Bookmark getter and setter both use DispId 15 and BSTR marshalling, the same as in
        /// the base interface.
        /// </summary>
        [DispId(15)]
        new string Bookmark
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(15)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(15)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(14)]
        new int RecordCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(14)]
            get;
        }

        /// <summary>
        /// Fields and Indices are typed as AutoFields and AutoIndices, as in the base interface.
        /// Changing either type here would change the declared signature.
        /// </summary>
        [DispId(22)]
        new AutoFields Fields
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(22)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(17)]
        new AutoIndices Indices
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(17)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(24)]
        new void SetRangeStart();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(25)]
        new void SetRangeEnd();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(26)]
        new void ApplyRange();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(27)]
        new void CancelRange();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(28)]
        new void SetKey();

        /// <summary>
        /// GotoKey returns a bool, while the SetKey and GotoNearest methods next to it return void.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(29)]
        new bool GotoKey();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(30)]
        new void GotoNearest();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(32)]
        new void Insert();

        [DispId(19)]
        new string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(19)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(33)]
        new string Info
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(33)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        new void PostNestedDataSet();

        [DispId(20)]
        new string OrgName
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(20)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(21)]
        new void DeleteTable();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(23)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string GetInfoString();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(31)]
        new void EditRangeEnd();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(35)]
        new void EditRangeStart();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(36)]
        new bool IsRanged();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(37)]
        new void EditKey();

        /// <summary>
        /// KeyFieldCount keeps a get/put pair under DispId 42. The put is the only setter in this
        /// block that takes an int.
        /// </summary>
        [DispId(42)]
        new int KeyFieldCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(42)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(42)]
            [param: In]
            set;
        }

        [DispId(38)]
        new bool IsEmpty
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(38)]
            get;
        }

        /// <summary>
        /// The argument order and the DATE and BSTR marshalling must match IAutoDataSet5 exactly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(39)]
        new void SetSatzDatum([In] DateTime ErstDat, [In] [MarshalAs(UnmanagedType.BStr)] string ErstBzr, [In] DateTime AendDat, [In] [MarshalAs(UnmanagedType.BStr)] string AendBzr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(40)]
        new void StartTransaction();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(41)]
        new void Commit();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(44)]
        new void Rollback();

        /// <summary>
        /// TryStartTransaction keeps the same slot position as in the base interface: after
        /// Rollback and before TransactionCorrupted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(45)]
        new bool TryStartTransaction();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(48)]
        new void TransactionCorrupted();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(47)]
        new void DeleteAll();

        /// <summary>
        /// Both bool inputs are marked In and marshal as VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(46)]
        new bool CheckDelete([In] bool aMeld, [In] bool aIgnoreWarnings);

        [DispId(49)]
        new bool AutoSetSatzDatum
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(49)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(49)]
            [param: In]
            set;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(52)]
        new void UnLockTableAll();

        /// <summary>
        /// Filter's setter passes the string in as a BSTR, and Filtered's setter passes a
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(56)]
        new string Filter
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(56)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(56)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(57)]
        new bool Filtered
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(57)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(57)]
            [param: In]
            set;
        }

        /// <summary>
        /// This member is now `new`, because it is inherited from IAutoDataSet5. It must keep its
        /// place after Filtered.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(53)]
        new bool MoveFromToHistory();

        /// <summary>
        /// DbFindNextNum remains the last inherited slot. IDString comes directly after it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(54)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string DbFindNextNum();

        /// <summary>
        /// IDString is the only member first declared in this interface. Its DispId 201 is far from
        /// the inherited IDs, so late-bound calls by that ID do not collide with any of them. It
        /// returns its result as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(201)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string IDString();
    }
}
