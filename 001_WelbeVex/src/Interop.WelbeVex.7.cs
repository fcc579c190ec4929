/*
 * Declares five COM-imported interfaces that let managed code call objects of a COM automation
 * server through runtime-generated stubs. Every member is an InternalCall runtime stub, so each
 * call goes straight to the vtable slot of the wrapped COM object. A failing HRESULT comes back as
 * a COMException. Two of the interfaces carry settable parameters plus an Execute call, the second
 * extending the first by one flag. One is a bare Delete. One is an enumerable group. The last
 * exposes an init, find and field-list call set over a named table.
 */
namespace WelbeVex
{
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using tom;
    using System;
    
    /// <summary>
    /// Each property is a get/set pair on the same COM object and Execute takes no arguments and
    /// returns nothing. Any result or error therefore surfaces only as an exception or through
    /// later property reads. Slot positions follow declaration order, not DispId, so members must
    /// not be reordered or removed.
    /// </summary>
    [TypeLibType(((short)(4160)))]
    [Guid("D2E2599E-03E5-4897-A436-C5486624102C")]
    [ComImport()]
    public interface IAutoLagerUmbuchen : IAutoBase
    {
        
        /// <summary>
        /// Application and Parent are read-only, and MarshalAs Interface hands back the COM pointer
        /// wrapped in a runtime callable wrapper typed as the declared interface.
        /// </summary>
        [DispId(1000)]
        IAutoApplication Application
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1000)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(1001)]
        IAutoBase Parent
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1001)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Without PreserveSig, a failing HRESULT from this call is raised as a COMException, so
        /// callers see failures as exceptions rather than return codes.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Execute();
        
        /// <summary>
        /// BStr marshaling copies the managed string into a newly allocated BSTR on set and back
        /// into a managed string on get; a null string crosses as a null BSTR.
        /// </summary>
        [DispId(2)]
        string Belegnummer
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(2)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(2)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// A plain 32-bit int needs no MarshalAs and is passed by value in both directions.
        /// </summary>
        [DispId(3)]
        int BelegPosition
        {
            [DispId(3)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(3)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(4)]
        string Auftragsnummer
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(4)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(4)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// DateTime with no MarshalAs crosses as an OLE Automation DATE, a double counting days
        /// from 30 December 1899. For example, noon on 1 January 1900 becomes 2.5, and the time of
        /// day is the fractional part.
        /// </summary>
        [DispId(5)]
        System.DateTime Buchungsdatum
        {
            [DispId(5)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(5)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Uses the same DATE conversion as Buchungsdatum, so a value set here is a day count with
        /// a fractional time when the server sees it.
        /// </summary>
        [DispId(6)]
        System.DateTime Verfallsdatum
        {
            [DispId(6)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(6)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(7)]
        string Kostenstellennummer
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(7)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(7)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(8)]
        string Charge
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(8)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(8)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(9)]
        string VonLager
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(9)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(9)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(10)]
        string NachLager
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(10)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(10)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// The quantity crosses as an 8-byte double, so decimal fractions such as 0.1 arrive as
        /// their nearest binary approximation.
        /// </summary>
        [DispId(11)]
        double Menge
        {
            [DispId(11)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(11)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// The DispIds jump from 11 to 301, but the slot order comes from position in this list,
        /// not from the DispId value.
        /// </summary>
        [DispId(301)]
        int BewegungStatus
        {
            [DispId(301)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(301)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Uses the same BSTR conversion as the other string properties.
        /// </summary>
        [DispId(302)]
        string AusStellplaetze
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(302)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(302)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(303)]
        string NachStellplaetze
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(303)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(303)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
    }
    
    /// <summary>
    /// The derived interface redeclares every inherited member with new, in the same order. The CLR
    /// lays out a ComImport interface's vtable from its own declared members only, so leaving any
    /// out or reordering them would shift IdentnummerUmbuchen's slot and send calls to the wrong
    /// method.
    /// </summary>
    [TypeLibType(((short)(4160)))]
    [Guid("8293F4A7-6864-488A-9FF9-F5CC0560383F")]
    [ComImport()]
    public interface IAutoLagerUmbuchen2 : IAutoLagerUmbuchen
    {
        
        /// <summary>
        /// Calls made through an IAutoLagerUmbuchen2 reference bind to this redeclared slot, and
        /// calls through the base interface bind to the base declaration.
        /// </summary>
        [DispId(1000)]
        new IAutoApplication Application
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1000)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(1001)]
        new IAutoBase Parent
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1001)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Redeclared so that Execute keeps its slot position ahead of the properties in this
        /// interface's vtable.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void Execute();
        
        [DispId(2)]
        new string Belegnummer
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(2)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(2)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(3)]
        new int BelegPosition
        {
            [DispId(3)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(3)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(4)]
        new string Auftragsnummer
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(4)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(4)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(5)]
        new System.DateTime Buchungsdatum
        {
            [DispId(5)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(5)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(6)]
        new System.DateTime Verfallsdatum
        {
            [DispId(6)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(6)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(7)]
        new string Kostenstellennummer
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(7)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(7)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(8)]
        new string Charge
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(8)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(8)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(9)]
        new string VonLager
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(9)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(9)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(10)]
        new string NachLager
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(10)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(10)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(11)]
        new double Menge
        {
            [DispId(11)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(11)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Kept at the same relative position as in the base interface so that the slots after it
        /// line up.
        /// </summary>
        [DispId(301)]
        new int BewegungStatus
        {
            [DispId(301)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(301)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(302)]
        new string AusStellplaetze
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(302)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(302)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(303)]
        new string NachStellplaetze
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(303)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(303)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// This is the only member beyond the base set, placed after all redeclared slots. A bool
        /// in a COM interface marshals by default as VARIANT_BOOL, so true crosses as -1 and false
        /// as 0.
        /// </summary>
        [DispId(401)]
        bool IdentnummerUmbuchen
        {
            [DispId(401)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In()]
            [DispId(401)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
    }
    
    /// <summary>
    /// Delete is the only member declared here.
    /// </summary>
    [TypeLibType(((short)(4160)))]
    [Guid("ECBDCFB8-88B7-4C41-B7D8-4B4094D21B23")]
    [ComImport()]
    public interface IAutoLayout : IAutoBase
    {
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete();
    }
    
    /// <summary>
    /// Implementing IEnumerable lets callers iterate the group with foreach, which calls
    /// GetEnumerator below.
    /// </summary>
    [TypeLibType(((short)(4160)))]
    [Guid("F5947021-E692-47BA-8676-CF86CEA8E0AB")]
    [ComImport()]
    public interface IAutoLayoutGroup : IAutoBase, System.Collections.IEnumerable
    {
        
        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM. The custom marshaler wraps the returned
        /// IEnumVARIANT as a managed IEnumerator, so each item arrives as object and must be cast
        /// by the caller.
        /// </summary>
        [DispId(-4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [TypeLibFunc(((short)(1)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();
    }
    
    [TypeLibType(((short)(4160)))]
    [Guid("683312FE-1F0A-46F3-B632-4E36A57842C1")]
    [ComImport()]
    public interface IAutoModificationMonitor : IAutoBase
    {
        
        /// <summary>
        /// Like the other interfaces here, Application and Parent come first and are read-only
        /// interface pointers wrapped by the runtime.
        /// </summary>
        [DispId(1000)]
        IAutoApplication Application
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1000)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(1001)]
        IAutoBase Parent
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1001)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// The table name crosses as a BSTR, and the bool result is the server's answer, returned
        /// as VARIANT_BOOL and converted to true or false.
        /// </summary>
        [DispId(301)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Init([In()] [MarshalAs(UnmanagedType.BStr)] string aTableName);
        
        /// <summary>
        /// Both strings are marshaled as separate BSTRs, and nothing is returned, so problems
        /// appear only as exceptions.
        /// </summary>
        [DispId(302)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Setup([In()] [MarshalAs(UnmanagedType.BStr)] string aTableName, [In()] [MarshalAs(UnmanagedType.BStr)] string aBezeichnung);
        
        /// <summary>
        /// Takes no arguments, and a failure surfaces only as a COMException.
        /// </summary>
        [DispId(304)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FindClose();
        
        /// <summary>
        /// aFunktionCode is an out parameter, so the caller need not initialise it and the server
        /// writes it before returning. The bool result is reported separately from that code.
        /// </summary>
        [DispId(305)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool FindFirst(out int aFunktionCode);
        
        /// <summary>
        /// Unlike FindFirst, this passes an int status code in by value alongside the out function
        /// code.
        /// </summary>
        [DispId(306)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool FindNext([In()] int aStatusCode, out int aFunktionCode);
        
        /// <summary>
        /// The field list crosses as one BSTR, and the result is a plain int. ReleaseFieldList,
        /// ReadFieldListValues and ReadFieldListDiffValues each take an int named aHandle.
        /// </summary>
        [DispId(307)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int AcquireFieldList([In()] [MarshalAs(UnmanagedType.BStr)] string aFields);
        
        /// <summary>
        /// Takes the int by value and returns nothing.
        /// </summary>
        [DispId(308)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ReleaseFieldList([In()] int aHandle);
        
        /// <summary>
        /// MarshalAs Struct on an object return means the server hands back a VARIANT, which the
        /// runtime converts to the matching managed type. A SAFEARRAY becomes an Array, a BSTR
        /// becomes a string, and an empty VARIANT becomes null.
        /// </summary>
        [DispId(309)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ReadFieldListValues([In()] int aHandle, [In()] int aOldValueMode);
        
        /// <summary>
        /// Declared after DispId 309, this method occupies the slot between ReadFieldListValues and
        /// ReadFieldListDiffValues. Moving it to match DispId order would misroute vtable calls.
        /// </summary>
        [DispId(303)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool WriteAenderungsInfo(out int aStatusCode);
        
        /// <summary>
        /// Same signature and VARIANT return conversion as ReadFieldListValues, taking the same
        /// aHandle and aOldValueMode integers by value.
        /// </summary>
        [DispId(310)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ReadFieldListDiffValues([In()] int aHandle, [In()] int aOldValueMode);
    }
}
