/*
 * Declares the managed view of a COM automation object so .NET code can call it through the
 * runtime's COM interop layer; there is no managed implementation behind it. The interface repeats
 * each member it takes over from IAutoApplication15 with the new modifier, then declares three
 * more members at the end. Strings cross the boundary as BSTRs, object parameters as VARIANTs and
 * interface results as COM interface pointers, each converted by the marshaler on every call.
 * Calls resolve either by slot position in declaration order or, through IDispatch, by the DispId
 * on each member, so both the order and the numbers have to stay as they are.
 */
namespace WelbeVex
{
    /// <summary>
    /// ComImport tells the runtime that instances come from a COM object, and the Guid is the
    /// interface ID used in QueryInterface; casting a wrapper that does not answer this ID throws
    /// InvalidCastException. TypeLibType only stores type-library flags as a short for metadata.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType((short)(4160))]
    [System.Runtime.InteropServices.Guid("760DB4C4-EEE7-44D2-9CE0-BAAF4B06CBD2")]
    public interface IAutoApplication16 : IAutoApplication15
    {
        /// <summary>
        /// Application and Parent take the first declared slots although their DispIds are 1000 and
        /// 1001. Each getter returns a runtime callable wrapper around another COM object, not a
        /// managed copy.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1000)]
        new IAutoApplication Application { [System.Runtime.InteropServices.DispId(1000), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get; }

        /// <summary>
        /// Parent is typed as IAutoBase, which is wider than Application's type, so reaching
        /// application members from it takes a cast, and that cast goes through QueryInterface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1001)]
        new IAutoBase Parent { [System.Runtime.InteropServices.DispId(1001), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get; }

        /// <summary>
        /// All four inputs are marked In, so the marshaler copies them to the callee and copies
        /// nothing back. None of these members uses PreserveSig, so a failing HRESULT from Init or
        /// any other member is rethrown as a COMException or a mapped .NET exception.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Init([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ConnectionName, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ConnectionKey, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string UserName, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string UserPass);

        /// <summary>
        /// The key Nr is passed as text, not a number, so leading zeros or other formatting reach
        /// the callee unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void SelectMand([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Nr);

        /// <summary>
        /// NewProtocoll returns whatever IAutoProtokoll object the callee hands back; its lifetime
        /// follows the wrapper, which Marshal.ReleaseComObject can end early.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new IAutoProtokoll NewProtocoll([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Bez);

        /// <summary>
        /// Struct marshals the object as a VARIANT, so a .NET int, double, bool or string becomes
        /// the matching variant type, and a null reference becomes an empty variant.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void WriteLn([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Value);

        [System.Runtime.InteropServices.DispId(7)]
        new AutoEvent Event { [System.Runtime.InteropServices.DispId(7), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get; }

        [System.Runtime.InteropServices.DispId(8)]
        new AutoDataSetInfos DataSetInfos { [System.Runtime.InteropServices.DispId(8), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get; }

        /// <summary>
        /// MandPfad and TempPfad are get-only here, and each read is a separate cross-boundary
        /// call, so code that uses the value many times can keep it in a local.
        /// </summary>
        [System.Runtime.InteropServices.DispId(9)]
        new string MandPfad { [System.Runtime.InteropServices.DispId(9), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        [System.Runtime.InteropServices.DispId(10)]
        new string TempPfad { [System.Runtime.InteropServices.DispId(10), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// GetKundendaten has DispId 1 yet sits after DispId 10: slot order and DispId order
        /// differ, and sorting members by DispId would shift every later slot. All three parameters
        /// are in/out VARIANTs by reference, so the caller passes object variables and reads any
        /// values the callee put there from the same variables after the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void GetKundendaten([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object aKundennummer, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object aFirmenname, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object aPostleitzahl);

        /// <summary>
        /// GetVersion here and GetVersionEx below both take no arguments and return a BSTR, but
        /// they occupy different slots, so each keeps its own position.
        /// </summary>
        [System.Runtime.InteropServices.DispId(11), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        new string GetVersion();

        /// <summary>
        /// IndexerName exposes this two-key, get-only indexer as PossibleLayoutGroup to other .NET
        /// languages; in C# it reads as app[aModul, aDBName], dispatched through DispId 15.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("PossibleLayoutGroup"), System.Runtime.InteropServices.DispId(15)]
        new string this[[System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string aModul, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string aDBName] { [System.Runtime.InteropServices.DispId(15), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// get_Konfiguration and set_Konfiguration share DispId 13 and carry SpecialName: together
        /// they are the getter and setter of one property with an argument, written as a method
        /// pair because C# cannot declare a named property that takes a parameter. Reading is
        /// get_Konfiguration(name) and writing is set_Konfiguration(name, value).
        /// </summary>
        [System.Runtime.InteropServices.DispId(13), System.Runtime.CompilerServices.SpecialName, System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        new string get_Konfiguration([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);

        /// <summary>
        /// The setter takes the slot right after its getter, so the pair counts as two consecutive
        /// positions in the layout.
        /// </summary>
        [System.Runtime.InteropServices.DispId(13), System.Runtime.CompilerServices.SpecialName, System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void set_Konfiguration([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Value);

        /// <summary>
        /// GloKonfiguration under DispId 16 and BzrKonfiguration under DispId 17 follow the same
        /// get/set pattern with a string name and a string value; only the DispId and slot
        /// positions differ.
        /// </summary>
        [System.Runtime.InteropServices.DispId(16), System.Runtime.CompilerServices.SpecialName, System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        new string get_GloKonfiguration([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);

        /// <summary>
        /// A null Value is sent as a null BSTR, which by BSTR convention reads as an empty string
        /// on the receiving side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(16), System.Runtime.CompilerServices.SpecialName, System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void set_GloKonfiguration([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Value);

        [System.Runtime.InteropServices.DispId(17), System.Runtime.CompilerServices.SpecialName, System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        new string get_BzrKonfiguration([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);

        [System.Runtime.InteropServices.DispId(17), System.Runtime.CompilerServices.SpecialName, System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void set_BzrKonfiguration([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Value);

        [System.Runtime.InteropServices.DispId(14), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        new string GetVersionEx();

        /// <summary>
        /// GetData and FunctionCall each take one string and return one string, so any structure
        /// inside Definition or Params is a format only the callee interprets; the interface itself
        /// checks nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispId(19), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        new string GetData([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Definition);

        [System.Runtime.InteropServices.DispId(20), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        new string FunctionCall([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Params);

        /// <summary>
        /// RequestRetryCount and RequestTimeOut are read-write 32-bit integers; each getter and
        /// setter takes its own slot, getter first, so every read-write property adds two
        /// positions.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1002)]
        new int RequestRetryCount { [System.Runtime.InteropServices.DispId(1002), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [param: System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DispId(1002)][System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The In attribute on the setter's value only states direction; the int travels by value
        /// either way.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1003)]
        new int RequestTimeOut { [System.Runtime.InteropServices.DispId(1003), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [param: System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DispId(1003)][System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// LogOff and DeInit below take no arguments and return nothing, so an error from either
        /// one reaches the caller only as an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispId(201), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void LogOff();

        /// <summary>
        /// ExternalUserName is a read-write BSTR property; assigning null sends a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1201)]
        new string ExternalUserName { [System.Runtime.InteropServices.DispId(1201), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; [param: System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DispId(1201)][param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)][System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The int that AddActivation returns is the callee's own result value, separate from the
        /// HRESULT, which the runtime consumes to decide whether to throw.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1301), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new int AddActivation([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FirmenName, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Postleitzahl, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);

        /// <summary>
        /// GetModifiedTableNames returns one BSTR rather than an array, so any list inside it has
        /// to be split by the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1401), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        new string GetModifiedTableNames();

        [System.Runtime.InteropServices.DispId(1501), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void DeInit();

        /// <summary>
        /// The six out parameters have no MarshalAs, so long maps to a 64-bit integer and double to
        /// an 8-byte float, and the callee writes straight into the caller's variables.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1601), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void GetSessionPerformance(out long PacketsRead, out long BytesRead, out double WorkTime, out double WorkWriteTime, out long PacketsWrite, out long BytesWrite);

        /// <summary>
        /// CreateLogger returns a wrapper around the logger object the callee creates for the label
        /// aBez.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1602), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new AutoStackTraceLogger CreateLogger([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string aBez);

        /// <summary>
        /// aAddLevel goes as a plain 32-bit int by value beside the BSTR text.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1603), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Log([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string aInfo, [System.Runtime.InteropServices.In] int aAddLevel);

        [System.Runtime.InteropServices.DispId(1701), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new int GetEComPaket();

        /// <summary>
        /// GetEComPaketEx is the first of three members declared without new at the end of the
        /// layout. TypeLibFunc carries a type-library function flag for metadata only. Values is an
        /// in/out VARIANT by reference, so the callee can replace it in addition to returning its
        /// int.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFunc((short)(0x40)), System.Runtime.InteropServices.DispId(1702), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetEComPaketEx([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Values);

        /// <summary>
        /// With no MarshalAs, the COM DATE the callee returns, an OLE Automation double, is
        /// converted to System.DateTime, and the result carries DateTimeKind.Unspecified, not local
        /// or UTC.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1703), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.DateTime GetServerDateTime();

        /// <summary>
        /// The process id comes back as an unsigned 32-bit value; an unchecked cast to int for APIs
        /// such as Process.GetProcessById turns any value above int.MaxValue negative.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1801), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        uint GetAppProcessId();
    }
}
