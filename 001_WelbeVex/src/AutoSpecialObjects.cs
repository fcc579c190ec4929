/*
 * Declares COM interop interfaces for the server's special objects. Most have no members of their
 * own and serve only as Guids that a server object can be cast to, after which the inherited
 * Application and Parent are available. IAutoVorgang adds Positionen, and IAutoVorgangPositionen
 * adds two parameterless calls.
 */
namespace WelbeVex
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Positionen returns the positions object on which StkListeEinrollen and StkListeAufrollen
    /// below are called.
    /// </summary>
    [ComImport, Guid("1EF03641-D513-424D-B9E6-783BE0D21815"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoVorgang : IAutoBase
    {
        [DispId(301)]
        IAutoVorgangPositionen Positionen { [MethodImpl(MethodImplOptions.InternalCall), DispId(301)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// Casting a server object to this interface or to IAutoVorgang4 makes the runtime ask the
    /// object for that Guid through QueryInterface. The cast throws InvalidCastException if the
    /// object does not support it.
    /// </summary>
    [ComImport, Guid("F8A23E06-E072-4F56-9487-AAF980F43FF0"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoVorgang3 : IAutoVorgang
    {
    }

    [ComImport, Guid("744A046C-9772-425E-B6CE-9A1419E20187"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoVorgang4 : IAutoVorgang3
    {
    }

    [ComImport, Guid("BD5B40B0-208B-4E38-B437-DB67B5DC5458"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoVorgangPositionen : IAutoBase
    {
        /// <summary>
        /// StkListeEinrollen and StkListeAufrollen take and return nothing, so their effect shows
        /// only in the server's state afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(401)]
        void StkListeEinrollen();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(402)]
        void StkListeAufrollen();
    }

    [ComImport, Guid("C55D437B-501A-4867-A1C7-6F53BFC841DE"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDokument : IAutoBase
    {
    }

    [ComImport, Guid("569ABCAA-4268-44BF-829D-D9D9063DCB6E"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDokument2 : IAutoDokument
    {
    }

    [ComImport, Guid("EF993971-6694-4083-89C5-641ACAD8F653"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoWandeln2 : IAutoBase
    {
    }

    [ComImport, Guid("98EA93A4-6562-417D-B932-59CA11584B00"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDoublette : IAutoBase
    {
    }

    /// <summary>
    /// AutoBetragGrp and the other Auto-prefixed interfaces here carry no TypeLibType flags, unlike
    /// the I-prefixed ones, which are marked dual and dispatchable.
    /// </summary>
    [ComImport, Guid("C8B913A6-B0C1-4498-B9CB-2DB505B09933")]
    public interface AutoBetragGrp : IAutoBase
    {
    }

    [ComImport, Guid("4956BD9D-5CEF-4E50-B245-84FE396A1C60")]
    public interface AutoRichText : IAutoBase
    {
    }

    [ComImport, Guid("3EA0B323-BE5C-4D50-BF8E-B7E9476B6BED")]
    public interface AutoNotifications : IAutoBase
    {
    }

    [ComImport, Guid("C5D38BD3-9986-471A-9D73-EB12878CD0CC")]
    public interface AutoSpecialNachricht : IAutoBase
    {
    }

    [ComImport, Guid("4DCD2315-E9FE-4922-AB9E-A5FDC4039A1E")]
    public interface AutoSpecialEvents : IAutoBase
    {
    }

    [ComImport, Guid("CFF0A330-B25B-425E-9C33-36FEEC862AB4"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDruckLayout : IAutoBase
    {
    }

    [ComImport, Guid("EC6A2B36-D1C1-4E0E-9CC2-C591D0A6C1EF"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoProtokoll : IAutoBase
    {
    }

    [ComImport, Guid("7AAC6C89-EA47-44EB-B6D8-BCAEA8D804BA")]
    public interface AutoEvent : IAutoBase
    {
    }

    [ComImport, Guid("DEEE2C69-641C-4429-93E5-43296FC57B35")]
    public interface AutoStackTraceLogger : IAutoBase
    {
    }

    [ComImport, Guid("E18A0736-E94F-4A33-B23A-BBE3BF55AACC")]
    public interface AutoSeriennummern : IAutoBase
    {
    }

    /// <summary>
    /// AutoLagerAbgang and AutoLagerEinbuchen derive from their own I-prefixed interfaces rather
    /// than from IAutoBase directly, so their members come from those.
    /// </summary>
    [ComImport, Guid("2724CC82-468E-4602-B8DD-C21589491B1E")]
    public interface AutoLagerAbgang : IAutoLagerAbgang
    {
    }

    [ComImport, Guid("309A0E63-1C50-4C27-A6BD-21A17AFDD735")]
    public interface AutoLagerEinbuchen : IAutoLagerEinbuchen2
    {
    }

    [ComImport, Guid("EDF9FC02-9110-46BF-9D45-AC8406B9508B")]
    public interface AutoDruckenLayoutGroup : IAutoBase
    {
    }
}

namespace tom
{
}
