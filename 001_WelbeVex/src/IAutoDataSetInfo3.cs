/*
 * Declares a dual COM interface, IAutoDataSetInfo3, that extends IAutoDataSetInfo2. Read-only
 * properties return a name, descriptive strings, a flag and collection objects for fields, indices
 * and nested data sets, while seven string properties can be both read and set. Three methods ask
 * the COM object to act (Restruct, CheckDateiBeschreibung, SetupTable). Every call goes through
 * the runtime's COM wrapper, which marshals strings as BSTRs and interface pointers as COM
 * interfaces. CS1591 is suppressed because the public members carry no XML documentation.
 */
#pragma warning disable CS1591

namespace WelbeVex
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The GUID is the interface ID the runtime asks for when a COM object is cast to this type, so
    /// it must match the COM side exactly.
    /// </summary>
    [ComImport]
    [Guid("414D9BC4-DE6E-473D-AED3-21CE847CD414")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDataSetInfo3 : IAutoDataSetInfo2
    {
        /// <summary>
        /// Members already on the base interfaces are declared again here, because early-bound
        /// calls use vtable slots in declaration order; moving or removing a member shifts every
        /// later slot, though dispatch calls by DispId would still work.
        /// </summary>
        [DispId(1000)]
        IAutoApplication Application { [DispId(1000)][return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(1001)]
        IAutoBase Parent { [DispId(1001)][return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(1)]
        string Name { [DispId(1)][return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(2)]
        string OrgName { [DispId(2)][return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(3)]
        string Bez { [DispId(3)][return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(4)]
        AutoFieldInfos Fields { [DispId(4)][return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(5)]
        AutoIndexInfos Indices { [DispId(5)][return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(6)]
        AutoNestedDataSetInfos NestedDataSets { [DispId(6)][return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Without PreserveSig, a failing HRESULT from this call is turned into a .NET exception.
        /// </summary>
        [DispId(8)]
        void Restruct();

        [DispId(9)]
        void CheckDateiBeschreibung();

        [DispId(10)]
        bool isNested { [DispId(10)] get; }

        /// <summary>
        /// Each setter passes its string into the call as a BSTR, and the getter returns the value
        /// the COM object holds.
        /// </summary>
        [DispId(501)]
        string SelektionsFelder { [DispId(501)][return: MarshalAs(UnmanagedType.BStr)] get; [DispId(501)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(502)]
        string FreieSortierung { [DispId(502)][return: MarshalAs(UnmanagedType.BStr)] get; [DispId(502)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(503)]
        string VorgabeFelder { [DispId(503)][return: MarshalAs(UnmanagedType.BStr)] get; [DispId(503)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(504)]
        string VorgabeSortierungen { [DispId(504)][return: MarshalAs(UnmanagedType.BStr)] get; [DispId(504)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(505)]
        string VolltextFelder { [DispId(505)][return: MarshalAs(UnmanagedType.BStr)] get; [DispId(505)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(506)]
        string TabellenBeschreibung { [DispId(506)][return: MarshalAs(UnmanagedType.BStr)] get; [DispId(506)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(507)]
        string AenderungsInfoFelder { [DispId(507)][return: MarshalAs(UnmanagedType.BStr)] get; [DispId(507)][param: In][param: MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// The return value carries an HRESULT as a plain int, so a failure reported through it
        /// does not throw and must be checked by the caller.
        /// </summary>
        [DispId(508)]
        [return: MarshalAs(UnmanagedType.Error)]
        int SetupTable();
    }
}
