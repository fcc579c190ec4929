namespace WelbeVex {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The interface IAutoApplication20 wraps the COM Interface IAutoApplication20.
    /// </summary>
    [ComImport]
    [Guid("94447C1C-A296-47FA-BEB0-592792B6B4C7")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoApplication20 : IAutoApplication19 {
        
        /// <summary>
        /// Property wrapper for Application
        /// </summary>
        /// <remarks>
        /// Type: IAutoApplication
        /// Read member Application
        /// </remarks>
        [DispId(1000)]
        IAutoApplication Application {
            [DispId(1000)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Property wrapper for Parent
        /// </summary>
        /// <remarks>
        /// Type: IAutoBase
        /// Read member Parent
        /// </remarks>
        [DispId(1001)]
        IAutoBase Parent {
            [DispId(1001)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Wrapper for method Init
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Init([In, MarshalAs(UnmanagedType.BStr)] string ConnectionName, 
                  [In, MarshalAs(UnmanagedType.BStr)] string ConnectionKey, 
                  [In, MarshalAs(UnmanagedType.BStr)] string UserName, 
                  [In, MarshalAs(UnmanagedType.BStr)] string UserPass);
        
        /// <summary>
        /// Wrapper for method SelectMand
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SelectMand([In, MarshalAs(UnmanagedType.BStr)] string Nr);
        
        /// <summary>
        /// Wrapper for method NewProtocoll
        /// </summary>
        /// <remarks>
        /// Return type: IAutoProtokoll
        /// </remarks>
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IAutoProtokoll NewProtocoll([In, MarshalAs(UnmanagedType.BStr)] string Bez);
        
        /// <summary>
        /// Wrapper for method WriteLn
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void WriteLn([In, MarshalAs(UnmanagedType.Struct)] object Value);
        
        /// <summary>
        /// Property wrapper for Event
        /// </summary>
        /// <remarks>
        /// Type: AutoEvent
        /// Read member Event
        /// </remarks>
        [DispId(7)]
        AutoEvent Event {
            [DispId(7)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Property wrapper for DataSetInfos
        /// </summary>
        /// <remarks>
        /// Type: AutoDataSetInfos
        /// Read member DataSetInfos
        /// </remarks>
        [DispId(8)]
        AutoDataSetInfos DataSetInfos {
            [DispId(8)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Property wrapper for MandPfad
        /// </summary>
        /// <remarks>
        /// Type: System.String
        /// Read member MandPfad
        /// </remarks>
        [DispId(9)]
        string MandPfad {
            [DispId(9)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Property wrapper for TempPfad
        /// </summary>
        /// <remarks>
        /// Type: System.String
        /// Read member TempPfad
        /// </remarks>
        [DispId(10)]
        string TempPfad {
            [DispId(10)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Wrapper for method GetKundendaten
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetKundendaten([In, Out, MarshalAs(UnmanagedType.Struct)] ref object aKundennummer, 
                            [In, Out, MarshalAs(UnmanagedType.Struct)] ref object aFirmenname, 
                            [In, Out, MarshalAs(UnmanagedType.Struct)] ref object aPostleitzahl);
        
        /// <summary>
        /// Wrapper for method GetVersion
        /// </summary>
        /// <remarks>
        /// Return type: System.String
        /// </remarks>
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string GetVersion();
        
        /// <summary>
        /// Property wrapper for PossibleLayoutGroup
        /// </summary>
        /// <remarks>
        /// Type: System.String
        /// Read member PossibleLayoutGroup
        /// </remarks>
        [DispId(15)]
        [IndexerName("PossibleLayoutGroup")]
        string this[[In, MarshalAs(UnmanagedType.BStr)] string aModul, 
                    [In, MarshalAs(UnmanagedType.BStr)] string aDBName] {
            [DispId(15)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Get wrapper for Konfiguration
        /// </summary>
        /// <remarks>
        /// Return type: System.String
        /// </remarks>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName()]
        string get_Konfiguration([In, MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Set wrapper for Konfiguration
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName()]
        void set_Konfiguration([In, MarshalAs(UnmanagedType.BStr)] string Name, 
                               [In, MarshalAs(UnmanagedType.BStr)] string Value);
        
        /// <summary>
        /// Get wrapper for GloKonfiguration
        /// </summary>
        /// <remarks>
        /// Return type: System.String
        /// </remarks>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName()]
        string get_GloKonfiguration([In, MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Set wrapper for GloKonfiguration
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName()]
        void set_GloKonfiguration([In, MarshalAs(UnmanagedType.BStr)] string Name, 
                                  [In, MarshalAs(UnmanagedType.BStr)] string Value);
        
        /// <summary>
        /// Get wrapper for BzrKonfiguration
        /// </summary>
        /// <remarks>
        /// Return type: System.String
        /// </remarks>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [SpecialName()]
        string get_BzrKonfiguration([In, MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Set wrapper for BzrKonfiguration
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName()]
        void set_BzrKonfiguration([In, MarshalAs(UnmanagedType.BStr)] string Name, 
                                  [In, MarshalAs(UnmanagedType.BStr)] string Value);
        
        /// <summary>
        /// Wrapper for method GetVersionEx
        /// </summary>
        /// <remarks>
        /// Return type: System.String
        /// </remarks>
        [DispId(14)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string GetVersionEx();
        
        /// <summary>
        /// Wrapper for method GetData
        /// </summary>
        /// <remarks>
        /// Return type: System.String
        /// </remarks>
        [DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string GetData([In, MarshalAs(UnmanagedType.BStr)] string Definition);
        
        /// <summary>
        /// Wrapper for method FunctionCall
        /// </summary>
        /// <remarks>
        /// Return type: System.String
        /// </remarks>
        [DispId(20)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string FunctionCall([In, MarshalAs(UnmanagedType.BStr)] string Params);
        
        /// <summary>
        /// Property wrapper for RequestRetryCount
        /// </summary>
        /// <remarks>
        /// Type: System.Int32
        /// Read/write member RequestRetryCount
        /// </remarks>
        [DispId(1002)]
        int RequestRetryCount {
            [DispId(1002)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1002)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        
        /// <summary>
        /// Property wrapper for RequestTimeOut
        /// </summary>
        /// <remarks>
        /// Type: System.Int32
        /// Read/write member RequestTimeOut
        /// </remarks>
        [DispId(1003)]
        int RequestTimeOut {
            [DispId(1003)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1003)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }
        
        /// <summary>
        /// Wrapper for method LogOff
        /// </summary>
        [DispId(201)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LogOff();
        
        /// <summary>
        /// Property wrapper for ExternalUserName
        /// </summary>
        /// <remarks>
        /// Type: System.String
        /// Read/write member ExternalUserName
        /// </remarks>
        [DispId(1201)]
        string ExternalUserName {
            [DispId(1201)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1201)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Wrapper for method AddActivation
        /// </summary>
        /// <remarks>
        /// Return type: System.Int32
        /// </remarks>
        [DispId(1301)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int AddActivation([In, MarshalAs(UnmanagedType.BStr)] string FirmenName, 
                          [In, MarshalAs(UnmanagedType.BStr)] string Postleitzahl, 
                          [In, MarshalAs(UnmanagedType.BStr)] string Key);
        
        /// <summary>
        /// Wrapper for method GetModifiedTableNames
        /// </summary>
        /// <remarks>
        /// Return type: System.String
        /// </remarks>
        [DispId(1401)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string GetModifiedTableNames();
        
        /// <summary>
        /// Wrapper for method DeInit
        /// </summary>
        [DispId(1501)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeInit();
        
        /// <summary>
        /// Wrapper for method GetSessionPerformance
        /// </summary>
        [DispId(1601)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetSessionPerformance(out long PacketsRead, out long BytesRead, out double WorkTime, out double WorkWriteTime, out long PacketsWrite, out long BytesWrite);
        
        /// <summary>
        /// Wrapper for method CreateLogger
        /// </summary>
        /// <remarks>
        /// Return type: AutoStackTraceLogger
        /// </remarks>
        [DispId(1602)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        AutoStackTraceLogger CreateLogger([In, MarshalAs(UnmanagedType.BStr)] string aBez);
        
        /// <summary>
        /// Wrapper for method Log
        /// </summary>
        [DispId(1603)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Log([In, MarshalAs(UnmanagedType.BStr)] string aInfo, [In] int aAddLevel);
        
        /// <summary>
        /// Wrapper for method GetEComPaket
        /// </summary>
        /// <remarks>
        /// Return type: System.Int32
        /// </remarks>
        [DispId(1701)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetEComPaket();
        
        /// <summary>
        /// Wrapper for method GetEComPaketEx
        /// </summary>
        /// <remarks>
        /// Return type: System.Int32
        /// </remarks>
        [DispId(1702)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetEComPaketEx([In, Out, MarshalAs(UnmanagedType.Struct)] ref object Values);
        
        /// <summary>
        /// Wrapper for method GetServerDateTime
        /// </summary>
        /// <remarks>
        /// Return type: System.DateTime
        /// </remarks>
        [DispId(1703)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.DateTime GetServerDateTime();
        
        /// <summary>
        /// Wrapper for method GetAppProcessId
        /// </summary>
        /// <remarks>
        /// Return type: System.UInt32
        /// </remarks>
        [DispId(1801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        uint GetAppProcessId();
        
        /// <summary>
        /// Wrapper for method GetServerState
        /// </summary>
        /// <remarks>
        /// Return type: System.UInt32
        /// </remarks>
        [DispId(1901)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        uint GetServerState();
        
        /// <summary>
        /// Wrapper for method AddEreignis
        /// </summary>
        /// <remarks>
        /// Return type: System.Boolean
        /// </remarks>
        [DispId(1902)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool AddEreignis([In] int aArt, 
                         [In, MarshalAs(UnmanagedType.BStr)] string aReferenz, 
                         [In, MarshalAs(UnmanagedType.BStr)] string aText, 
                         [In] int aStatus, 
                         [In] int aWichtig);
        
        /// <summary>
        /// Wrapper for method GetProtokollDaten
        /// </summary>
        /// <remarks>
        /// Return type: System.String
        /// </remarks>
        [DispId(1903)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string GetProtokollDaten([In, Out, MarshalAs(UnmanagedType.Struct)] ref object aArt);
        
        /// <summary>
        /// Wrapper for method GetMandState
        /// </summary>
        /// <remarks>
        /// Return type: System.Int32
        /// </remarks>
        [DispId(2001)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetMandState();
        
        /// <summary>
        /// Wrapper for method GetEComCloudAccessToken
        /// </summary>
        /// <remarks>
        /// Return type: System.String
        /// </remarks>
        [DispId(2101)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string GetEComCloudAccessToken();
        
        /// <summary>
        /// Wrapper for method GetEComCloudAccessData
        /// </summary>
        /// <remarks>
        /// Return type: System.Boolean
        /// </remarks>
        [DispId(2201)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GetEComCloudAccessData([MarshalAs(UnmanagedType.BStr)] out string ClientId, 
                                    [MarshalAs(UnmanagedType.BStr)] out string ClientSecret);
    }
}
