/*
 * Declares a COM interface through which managed code calls an object obtained through COM. No
 * managed body runs for any member; each call becomes a COM call. Strings travel as BSTRs, object
 * arguments as VARIANTs, and interface results come back wrapped in runtime-callable wrappers.
 * Members are reached either through vtable slots, which follow declaration order, or by number
 * through IDispatch using the DispId values. No member sets PreserveSig, so a failing HRESULT
 * surfaces as a thrown exception and never as a return value.
 */
namespace WelbeVex
{
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// When an object is cast to this type, the runtime passes the GUID to QueryInterface, and the
    /// cast throws InvalidCastException if the object refuses it. Vtable slots are assigned from
    /// the members declared here in declaration order. Inserting, removing or reordering any member
    /// below therefore sends every later vtable call to the wrong native function, even though
    /// IDispatch calls by DispId would still work.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("309D3CC4-3D7C-48A8-B033-2283635B6BA6")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IAutoApplication17 : IAutoApplication16 {
        
        /// <summary>
        /// Read-only, since only a getter is declared. The returned interface pointer is wrapped
        /// for managed use, and a null pointer comes back as null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1000)]
        IAutoApplication Application {
            [System.Runtime.InteropServices.DispIdAttribute(1000)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only like Application, with the same interface marshaling, under DispId 1001.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1001)]
        IAutoBase Parent {
            [System.Runtime.InteropServices.DispIdAttribute(1001)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Each of the four strings is converted to a newly allocated BSTR for the call and
        /// released afterwards, and a null string is sent as a null BSTR. DispIds here are not in
        /// declaration order (this is 2, GetKundendaten below is 1). Dispatch goes by number and
        /// the vtable by position, so neither may be changed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Init([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string ConnectionName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string ConnectionKey, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string UserName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string UserPass);
        
        /// <summary>
        /// Sends one BSTR and returns nothing but the HRESULT, so failure shows only as an
        /// exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SelectMand([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Nr);
        
        /// <summary>
        /// The native out-pointer result becomes the managed return value, wrapped as the declared
        /// interface type.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IAutoProtokoll NewProtocoll([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Bez);
        
        /// <summary>
        /// Value is converted to a VARIANT by its runtime type. For example, WriteLn(42) sends
        /// VT_I4 holding 42, a string sends VT_BSTR, and null sends VT_EMPTY.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void WriteLn([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Value);
        
        /// <summary>
        /// Read-only interface-typed property; the getter result is wrapped the same way as
        /// Application.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        AutoEvent Event {
            [System.Runtime.InteropServices.DispIdAttribute(7)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Read-only; only the getter exists, so assigning to it does not compile.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        AutoDataSetInfos DataSetInfos {
            [System.Runtime.InteropServices.DispIdAttribute(8)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The returned BSTR is copied into a managed string and the native string is freed by the
        /// marshaler; a null BSTR becomes null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        string MandPfad {
            [System.Runtime.InteropServices.DispIdAttribute(9)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Read-only string property with the same BSTR return handling as MandPfad.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        string TempPfad {
            [System.Runtime.InteropServices.DispIdAttribute(10)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// All three arguments are VARIANTs passed both ways: each variable's current value is sent
        /// in, then replaced by whatever the callee writes back. With object a = null, b = null, c
        /// = null, the call sends three VT_EMPTY values, and afterwards a, b and c hold the
        /// converted results. A caller must read them after the call, not before.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetKundendaten([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object aKundennummer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object aFirmenname, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object aPostleitzahl);
        
        /// <summary>
        /// No input; the BSTR result is copied to a managed string as with MandPfad.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetVersion();
        
        /// <summary>
        /// IndexerName makes the underlying property appear as PossibleLayoutGroup, while C#
        /// callers write obj[aModul, aDBName]. Only a getter exists, so the two-key lookup is
        /// read-only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        [System.Runtime.CompilerServices.IndexerName("PossibleLayoutGroup")]
        string this[[System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string aModul, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string aDBName] {
            [System.Runtime.InteropServices.DispIdAttribute(15)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// C# cannot declare a named property that takes parameters, so this one is expressed as
        /// explicit get_/set_ methods that callers invoke directly. The getter and
        /// set_Konfiguration share DispId 13, as a getter and setter of one dispatch property do.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.SpecialName()]
        string get_Konfiguration([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Must stay directly after get_Konfiguration: the two occupy consecutive vtable slots, so
        /// moving either one shifts every later slot.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_Konfiguration([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Value);
        
        /// <summary>
        /// Same get/set method pattern as Konfiguration, under DispId 16.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.SpecialName()]
        string get_GloKonfiguration([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Setter partner of get_GloKonfiguration; sends Name and Value as BSTRs and returns only
        /// the HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_GloKonfiguration([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Value);
        
        /// <summary>
        /// Same pattern again under DispId 17, keyed by a string Name.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.SpecialName()]
        string get_BzrKonfiguration([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Setter partner of get_BzrKonfiguration under the shared DispId 17.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_BzrKonfiguration([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Value);
        
        /// <summary>
        /// Separate from GetVersion, with its own DispId 14 and slot; it returns its own BSTR
        /// result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetVersionEx();
        
        /// <summary>
        /// Takes one BSTR and returns one BSTR; any structure inside either string is left to the
        /// native side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(19)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetData([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Definition);
        
        /// <summary>
        /// Same string-in, string-out shape as GetData, under DispId 20.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string FunctionCall([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Params);
        
        /// <summary>
        /// Read-write 32-bit integer. Getter and setter share DispId 1002, and the getter's slot
        /// comes before the setter's.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1002)]
        int RequestRetryCount {
            [System.Runtime.InteropServices.DispIdAttribute(1002)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1002)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Same read-write int shape as RequestRetryCount, under DispId 1003; the getter again
        /// precedes the setter in slot order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1003)]
        int RequestTimeOut {
            [System.Runtime.InteropServices.DispIdAttribute(1003)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1003)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// No arguments and no result beyond the HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(201)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void LogOff();
        
        /// <summary>
        /// Read-write string: the setter converts the assigned value to a BSTR, and a null
        /// assignment sends a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1201)]
        string ExternalUserName {
            [System.Runtime.InteropServices.DispIdAttribute(1201)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(1201)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Three strings in; the int result is the native out-pointer value surfaced as the return
        /// value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1301)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int AddActivation([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string FirmenName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Postleitzahl, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Key);
        
        /// <summary>
        /// Returns everything in one BSTR; any separation between entries is part of the string's
        /// content.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1401)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetModifiedTableNames();
        
        /// <summary>
        /// Returns only the HRESULT; this declaration does not enforce any pairing with Init.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1501)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeInit();
        
        /// <summary>
        /// Six out parameters, written only by the callee: long maps to a 64-bit integer and double
        /// to a 64-bit float. The two doubles sit between the read counters and the write counters.
        /// Swapping a long with a double will not compile, but swapping PacketsRead with BytesRead,
        /// or the two write counters, compiles silently.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1601)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetSessionPerformance(out long PacketsRead, out long BytesRead, out double WorkTime, out double WorkWriteTime, out long PacketsWrite, out long BytesWrite);
        
        /// <summary>
        /// Returns an interface pointer wrapped as AutoStackTraceLogger; each call yields the
        /// object the native side hands back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1602)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        AutoStackTraceLogger CreateLogger([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string aBez);
        
        /// <summary>
        /// Sends a BSTR and a 32-bit integer; nothing is returned beyond the HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1603)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Log([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string aInfo, [System.Runtime.InteropServices.InAttribute()] int aAddLevel);
        
        /// <summary>
        /// Returns a 32-bit integer taken from the native out-pointer result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1701)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetEComPaket();
        
        /// <summary>
        /// Values is a VARIANT passed both ways, like the GetKundendaten arguments, and the int
        /// result comes back separately.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1702)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        int GetEComPaketEx([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Values);
        
        /// <summary>
        /// DateTime is marshaled from an OLE Automation DATE, a double that counts days with the
        /// time of day as a fraction. No time zone travels with it, so the value carries no zone
        /// information.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1703)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        DateTime GetServerDateTime();
        
        /// <summary>
        /// Unsigned 32-bit result; it is cast to int only if it fits.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1801)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        uint GetAppProcessId();
        
        /// <summary>
        /// Unsigned 32-bit result like GetAppProcessId; its values carry no meaning in this
        /// declaration.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1901)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        uint GetServerState();
        
        /// <summary>
        /// In a COM interface, bool is marshaled as VARIANT_BOOL by default: 0 becomes false and
        /// VARIANT_TRUE (-1) becomes true. The five inputs go as two ints, two BSTRs and one int,
        /// in that order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1902)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool AddEreignis([System.Runtime.InteropServices.InAttribute()] int aArt, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string aReferenz, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string aText, [System.Runtime.InteropServices.InAttribute()] int aStatus, [System.Runtime.InteropServices.InAttribute()] int aWichtig);
        
        /// <summary>
        /// aArt is a VARIANT passed in and written back, as with GetKundendaten, while the BSTR
        /// result is returned separately.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1903)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetProtokollDaten([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object aArt);
    }
}
