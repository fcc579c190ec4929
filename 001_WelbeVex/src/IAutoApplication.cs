/*
 * Declares the application-level COM interfaces through which a client calls Init and SelectMand,
 * reads data set descriptions and queries the server. IAutoApplication holds the base members.
 * IAutoApplication14, 19 and 21 repeat them with the same dispatch ids and add LogOff, DeInit,
 * GetSpecialObject and MandList. Application, the type client code creates, takes the newest of
 * them. Data flows from Application through DataSetInfos to AutoDataSetInfo and its CreateDataSet,
 * and the declarations enforce no call order. The two enums feed GetSpecialObject and
 * IAutoAppObject2.GetAppVar.
 */
namespace WelbeVex
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("CEA9A7AD-1F4A-44E5-AC7D-63A275D70A80"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoApplication : IAutoBase
    {
        /// <summary>
        /// Application and Parent are repeated from IAutoBase with new because a ComImport
        /// interface's vtable holds only its own declared members, and these take the first slots.
        /// </summary>
        [DispId(1000)]
        new IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(1000)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1001)]
        new IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall), DispId(1001)][return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Init passes four BSTRs as given: connection name, connection key, user name and
        /// password. There is no check on the managed side, so empty or null strings go to the
        /// server as they are.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        void Init([In, MarshalAs(UnmanagedType.BStr)] string ConnectionName, [In, MarshalAs(UnmanagedType.BStr)] string ConnectionKey, [In, MarshalAs(UnmanagedType.BStr)] string UserName, [In, MarshalAs(UnmanagedType.BStr)] string UserPass);
        /// <summary>
        /// Nr is a string, not a number, so a value like "007" reaches the server with its leading
        /// zeros.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        void SelectMand([In, MarshalAs(UnmanagedType.BStr)] string Nr);
        /// <summary>
        /// DataSetInfos is the entry to data: its default member yields an AutoDataSetInfo, whose
        /// CreateDataSet returns an AutoDataSet.
        /// </summary>
        [DispId(8)]
        AutoDataSetInfos DataSetInfos { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)][return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// All three arguments are in/out VARIANTs. The caller passes variables by ref, their
        /// current values also go to the server, and the filled values are read from the same
        /// variables after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        void GetKundendaten([In, Out, MarshalAs(UnmanagedType.Struct)] ref object aKundennummer, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object aFirmenname, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object aPostleitzahl);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetVersion();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetVersionEx();
        /// <summary>
        /// GetData sends Definition as a BSTR and returns a BSTR; the server decides the format of
        /// both.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetData([In, MarshalAs(UnmanagedType.BStr)] string Definition);
        /// <summary>
        /// RequestRetryCount and RequestTimeOut are plain ints read and written on the server
        /// object; no range or unit is checked here.
        /// </summary>
        [DispId(1002)]
        int RequestRetryCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(1002)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1002)][param: In] set; }
        [DispId(1003)]
        int RequestTimeOut { [MethodImpl(MethodImplOptions.InternalCall), DispId(1003)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1003)][param: In] set; }
    }

    /// <summary>
    /// IAutoApplication14 repeats every IAutoApplication member in the same order and with the same
    /// dispatch ids, then appends LogOff. That repetition lets early-bound calls through this
    /// interface reach the right vtable slots.
    /// </summary>
    [ComImport, Guid("F7A54F2C-BD09-4E06-8B97-CFE744306AC5"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoApplication14 : IAutoApplication
    {
        [DispId(1000)]
        new IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(1000)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1001)]
        new IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall), DispId(1001)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        new void Init([In, MarshalAs(UnmanagedType.BStr)] string ConnectionName, [In, MarshalAs(UnmanagedType.BStr)] string ConnectionKey, [In, MarshalAs(UnmanagedType.BStr)] string UserName, [In, MarshalAs(UnmanagedType.BStr)] string UserPass);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        new void SelectMand([In, MarshalAs(UnmanagedType.BStr)] string Nr);
        [DispId(8)]
        new AutoDataSetInfos DataSetInfos { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        new void GetKundendaten([In, Out, MarshalAs(UnmanagedType.Struct)] ref object aKundennummer, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object aFirmenname, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object aPostleitzahl);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string GetVersion();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string GetVersionEx();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string GetData([In, MarshalAs(UnmanagedType.BStr)] string Definition);
        [DispId(1002)]
        new int RequestRetryCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(1002)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1002)][param: In] set; }
        [DispId(1003)]
        new int RequestTimeOut { [MethodImpl(MethodImplOptions.InternalCall), DispId(1003)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1003)][param: In] set; }
        /// <summary>
        /// LogOff is the only member that IAutoApplication14 adds, at dispatch id 201.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(201)]
        void LogOff();
    }

    /// <summary>
    /// IAutoApplication19 carries the same list, with LogOff and DeInit at the end.
    /// </summary>
    [ComImport, Guid("EBC128F1-2501-4F18-B9C2-5A16F7B43307"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoApplication19 : IAutoApplication17
    {
        [DispId(1000)]
        new IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(1000)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1001)]
        new IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall), DispId(1001)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        new void Init([In, MarshalAs(UnmanagedType.BStr)] string ConnectionName, [In, MarshalAs(UnmanagedType.BStr)] string ConnectionKey, [In, MarshalAs(UnmanagedType.BStr)] string UserName, [In, MarshalAs(UnmanagedType.BStr)] string UserPass);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        new void SelectMand([In, MarshalAs(UnmanagedType.BStr)] string Nr);
        [DispId(8)]
        new AutoDataSetInfos DataSetInfos { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        new void GetKundendaten([In, Out, MarshalAs(UnmanagedType.Struct)] ref object aKundennummer, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object aFirmenname, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object aPostleitzahl);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string GetVersion();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string GetVersionEx();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string GetData([In, MarshalAs(UnmanagedType.BStr)] string Definition);
        [DispId(1002)]
        new int RequestRetryCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(1002)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1002)][param: In] set; }
        [DispId(1003)]
        new int RequestTimeOut { [MethodImpl(MethodImplOptions.InternalCall), DispId(1003)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1003)][param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(201)]
        new void LogOff();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1501)]
        new void DeInit();
    }

    /// <summary>
    /// IAutoApplication21 repeats the list of IAutoApplication19 in the same order and appends
    /// GetSpecialObject and MandList.
    /// </summary>
    [ComImport, Guid("F8548DB3-D36E-4878-BF67-34A116C9AB5F"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoApplication21 : IAutoApplication20
    {
        [DispId(1000)]
        new IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(1000)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1001)]
        new IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall), DispId(1001)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        new void Init([In, MarshalAs(UnmanagedType.BStr)] string ConnectionName, [In, MarshalAs(UnmanagedType.BStr)] string ConnectionKey, [In, MarshalAs(UnmanagedType.BStr)] string UserName, [In, MarshalAs(UnmanagedType.BStr)] string UserPass);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        new void SelectMand([In, MarshalAs(UnmanagedType.BStr)] string Nr);
        [DispId(8)]
        new AutoDataSetInfos DataSetInfos { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)][return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        new void GetKundendaten([In, Out, MarshalAs(UnmanagedType.Struct)] ref object aKundennummer, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object aFirmenname, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object aPostleitzahl);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string GetVersion();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string GetVersionEx();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        new string GetData([In, MarshalAs(UnmanagedType.BStr)] string Definition);
        [DispId(1002)]
        new int RequestRetryCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(1002)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1002)][param: In] set; }
        [DispId(1003)]
        new int RequestTimeOut { [MethodImpl(MethodImplOptions.InternalCall), DispId(1003)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1003)][param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(201)]
        new void LogOff();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1501)]
        new void DeInit();
        /// <summary>
        /// The result is a bare IDispatch typed as object, so the caller casts it. aTyp goes as its
        /// integer; for example, soAppObject goes as 4.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2101)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetSpecialObject([In] SpecialObjects aTyp);
        /// <summary>
        /// MandList is an ordinary AutoDataSet, so it is read with the same navigation and Fields
        /// members as any other data set.
        /// </summary>
        [DispId(2102)]
        AutoDataSet MandList { [MethodImpl(MethodImplOptions.InternalCall), DispId(2102)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// CoClass(typeof(ApplicationClass)) lets C# code write new Application(). The compiler turns
    /// that into creation of ApplicationClass and casts the result to this interface, whose members
    /// are those of IAutoApplication21.
    /// </summary>
    [ComImport, Guid("FEDBD9C1-23F3-4388-ADC8-44A998F8E9F9"), CoClass(typeof(ApplicationClass))]
    public interface Application : IAutoApplication21
    {
    }

    [ComImport, Guid("34035BF8-FF68-4816-9A0F-B5C848A064D1"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoAppObject2 : IAutoBase
    {
        /// <summary>
        /// GetAppVar takes an AppVariablen value, sent as its integer, and returns an int; the
        /// server decides what that int means for each variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(201)]
        int GetAppVar([In] AppVariablen aVar);
    }

    /// <summary>
    /// Only value 4 is named. Because the enum crosses as an integer, other numbers can still be
    /// passed by casting, for example (SpecialObjects)1.
    /// </summary>
    public enum SpecialObjects
    {
        soAppObject = 4
    }

    /// <summary>
    /// Members are numbered 1 to 5 in order. The numbers, not the names, cross to the server, so
    /// they must not be renumbered.
    /// </summary>
    public enum AppVariablen
    {
        AppVarAnzBilder = 1,
        AppVarAnzBez = 2,
        avArtvar = 3,
        AppVarAPErsatzteileMitArtikelverwaltung = 4,
        AppVarAnzArtKat = 5
    }
}
