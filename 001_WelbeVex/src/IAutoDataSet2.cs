/*
 * Declares a COM-imported data set interface whose members mix methods with read-only and
 * read-write properties. Each property accessor repeats its property's DispId. Late-bound callers
 * reach a member only by that DispId, while early-bound callers reach it by its slot in
 * declaration order. Many DispIds and signatures here match those in IAutoDataSet14, but this
 * interface has its own Guid and its own vtable.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace WelbeVex
{
    /// <summary>
    /// A cast to this interface asks the object for this Guid only, so an object that answers for
    /// IAutoDataSet14 is not thereby shown to support this one.
    /// </summary>
    [TypeLibType(4160)]
    [ComImport]
    [Guid("FAB6DBBE-7A53-469D-9817-3D4262F7F500")]
    public interface IAutoDataSet2 : IAutoDataSet
    {
        /// <summary>
        /// Under the default dual layout, this getter takes vtable slot 7, the first slot after
        /// IUnknown and IDispatch.
        /// </summary>
        [DispId(1000)]
        IAutoApplication Application
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1000)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// The returned reference is marshaled as a COM interface pointer and wrapped for managed
        /// use.
        /// </summary>
        [DispId(1001)]
        IAutoBase Parent
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1001)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        /// <summary>
        /// The methods that follow keep the same DispIds as in IAutoDataSet14, but their slots here
        /// depend on the properties declared before them.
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
        /// <summary>
        /// Read-only property: it has a single getter slot, and its bool crosses as VARIANT_BOOL.
        /// </summary>
        [DispId(12)]
        bool Bof
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(12)]
            get;
        }
        [DispId(13)]
        bool Eof
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(13)]
            get;
        }
        /// <summary>
        /// A property with both accessors takes two consecutive slots, getter first, so removing
        /// either accessor shifts every later member.
        /// </summary>
        [DispId(15)]
        string Bookmark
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
        /// <summary>
        /// Read-only int property, so it has one slot.
        /// </summary>
        [DispId(14)]
        int RecordCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(14)]
            get;
        }
        /// <summary>
        /// The getter returns a COM interface pointer that is wrapped as AutoFields.
        /// </summary>
        [DispId(22)]
        AutoFields Fields
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(22)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(17)]
        AutoIndices Indices
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(17)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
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
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(29)]
        bool GotoKey();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(30)]
        void GotoNearest();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(32)]
        void Insert();
        [DispId(19)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(19)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(33)]
        string Info
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(33)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        /// <summary>
        /// DispId 11 comes after DispId 32 here too; its slot follows the declaration order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        void PostNestedDataSet();
        [DispId(20)]
        string OrgName
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(20)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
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
        /// This read-write property takes two slots, get then set, with the int passed in by value.
        /// </summary>
        [DispId(42)]
        int KeyFieldCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(42)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(42)]
            [param: In]
            set;
        }
        /// <summary>
        /// Read-only property with one getter slot; its bool crosses as VARIANT_BOOL.
        /// </summary>
        [DispId(38)]
        bool IsEmpty
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(38)]
            get;
        }
        /// <summary>
        /// This has the same DispId and parameter order as in IAutoDataSet14, so late-bound calls
        /// by DispId 39 reach it the same way.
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
        /// DispId 48 is declared before 47, as in IAutoDataSet14; the declaration order sets the
        /// slots.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(48)]
        void TransactionCorrupted();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(47)]
        void DeleteAll();
        /// <summary>
        /// The two bools are positional and have the same types, so swapping them compiles
        /// silently.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(46)]
        bool CheckDelete([In] bool aMeld, [In] bool aIgnoreWarnings);
        /// <summary>
        /// Read-write bool property, declared last. It takes the final two slots, getter then
        /// setter, so new members added after it leave every earlier slot unchanged.
        /// </summary>
        [DispId(49)]
        bool AutoSetSatzDatum
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(49)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(49)]
            [param: In]
            set;
        }
    }
}
