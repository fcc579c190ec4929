/*
 * Declares a COM object set up through many read/write properties and acted on by Execute. Execute
 * takes no arguments and returns nothing, so any values it uses must already be held by the COM
 * object, for instance through these properties. Each property except Application and Parent pairs
 * a getter and setter under one DispId. Strings cross as BSTR, bool, int and double as their
 * automation counterparts, and Verfallsdatum as an OLE date.
 */
namespace WelbeVex
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid must equal the interface id the COM server registers: casting a COM object to this
    /// type queries for it, and a mismatch makes the cast throw InvalidCastException.
    /// </summary>
    [ComImport, Guid("9E878DD2-4374-48C1-8F7E-564BD3EBA016"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoLagerEinbuchen : IAutoBase
    {
        /// <summary>
        /// Members take vtable slots after the IDispatch methods in the order written, so inserting
        /// or reordering members shifts every later slot and breaks early-bound calls even when
        /// DispIds stay the same.
        /// </summary>
        [DispId(1000)]
        IAutoApplication Application { [MethodImpl(MethodImplOptions.InternalCall), DispId(1000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1001)]
        IAutoBase Parent { [MethodImpl(MethodImplOptions.InternalCall), DispId(1001)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// bool crosses as a VARIANT_BOOL, where true is -1 and false is 0, not as a four-byte
        /// Win32 BOOL.
        /// </summary>
        [DispId(10)]
        bool InLagerBuchen { [MethodImpl(MethodImplOptions.InternalCall), DispId(10)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(10)] [param: In] set; }
        [DispId(11)]
        int Lagerzugang { [MethodImpl(MethodImplOptions.InternalCall), DispId(11)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(11)] [param: In] set; }
        /// <summary>
        /// No range is enforced on this side for Mengenfaktor or Einzelpreisfaktor; the COM object
        /// receives whatever double is set, zero and negative values included.
        /// </summary>
        [DispId(12)]
        double Mengenfaktor { [MethodImpl(MethodImplOptions.InternalCall), DispId(12)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(12)] [param: In] set; }
        [DispId(13)]
        double Einzelpreisfaktor { [MethodImpl(MethodImplOptions.InternalCall), DispId(13)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(13)] [param: In] set; }
        [DispId(14)]
        string Charge { [MethodImpl(MethodImplOptions.InternalCall), DispId(14)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(14)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// DateTime is marshaled as an OLE Automation DATE, a double counting days from the OLE
        /// epoch with the time of day as its fraction, so noon adds 0.5, and a DateTime with zero
        /// ticks is sent as day 0.
        /// </summary>
        [DispId(15)]
        DateTime Verfallsdatum { [MethodImpl(MethodImplOptions.InternalCall), DispId(15)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(15)] [param: In] set; }
        [DispId(16)]
        string Belegnummer { [MethodImpl(MethodImplOptions.InternalCall), DispId(16)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(16)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(17)]
        int BelegPosition { [MethodImpl(MethodImplOptions.InternalCall), DispId(17)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(17)] [param: In] set; }
        [DispId(18)]
        string Auftragsnummer { [MethodImpl(MethodImplOptions.InternalCall), DispId(18)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(18)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(19)]
        string Kostenstellennummer { [MethodImpl(MethodImplOptions.InternalCall), DispId(19)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(19)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(20)]
        bool AuftNrbuchen { [MethodImpl(MethodImplOptions.InternalCall), DispId(20)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(20)] [param: In] set; }
        [DispId(22)]
        string LagerNummer { [MethodImpl(MethodImplOptions.InternalCall), DispId(22)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(22)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Execute sits among the properties at DispId 23, and its vtable slot follows from this
        /// position. A failure HRESULT from the COM object surfaces as a COMException, since the
        /// signature does not use PreserveSig.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(23)]
        void Execute();
        [DispId(24)]
        string LieferantNr { [MethodImpl(MethodImplOptions.InternalCall), DispId(24)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(24)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(25)]
        bool PreisInLieferant { [MethodImpl(MethodImplOptions.InternalCall), DispId(25)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(25)] [param: In] set; }
        [DispId(26)]
        bool KalkVkPreis { [MethodImpl(MethodImplOptions.InternalCall), DispId(26)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(26)] [param: In] set; }
        [DispId(27)]
        bool STDLieferant { [MethodImpl(MethodImplOptions.InternalCall), DispId(27)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(27)] [param: In] set; }
        [DispId(28)]
        string BestellNr { [MethodImpl(MethodImplOptions.InternalCall), DispId(28)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(28)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(29)]
        double EPreisMenge { [MethodImpl(MethodImplOptions.InternalCall), DispId(29)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(29)] [param: In] set; }
        [DispId(30)]
        double EPreis { [MethodImpl(MethodImplOptions.InternalCall), DispId(30)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(30)] [param: In] set; }
        [DispId(31)]
        bool MitEkNeu { [MethodImpl(MethodImplOptions.InternalCall), DispId(31)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(31)] [param: In] set; }
        /// <summary>
        /// InHistory is declared last, so its get and set occupy the final two slots; removing any
        /// member above it would shift them.
        /// </summary>
        [DispId(32)]
        double EkBerechgrundlage { [MethodImpl(MethodImplOptions.InternalCall), DispId(32)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(32)] [param: In] set; }
        [DispId(33)]
        bool InHistory { [MethodImpl(MethodImplOptions.InternalCall), DispId(33)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(33)] [param: In] set; }
    }
}
