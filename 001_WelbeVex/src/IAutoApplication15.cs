/*
 * Declares the managed view of a COM dual interface, so .NET code can call a COM application
 * object either through its vtable or through IDispatch by DispId. Each member is an InternalCall
 * stub whose attributes tell the runtime how to convert arguments: string becomes BSTR, object
 * becomes VARIANT, and DateTime becomes a COM DATE. No managed logic runs here. Results come back
 * as returned strings and interfaces, as VARIANTs the callee overwrites by reference, or as out
 * parameters.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace WelbeVex
{
	/// <summary>
	/// The GUID is the interface ID requested through QueryInterface. TypeLibType 4160 combines the
	/// dual and dispatchable flags. Member declaration order must match the COM vtable, so moving,
	/// inserting or removing a member shifts every slot after it and sends calls to the wrong
	/// native method.
	/// </summary>
	[Guid("6403CAB1-567B-4BB8-866E-0589F1F1B874")]
	[TypeLibType(4160)]
	[ComImport]
	public interface IAutoApplication15 : IAutoApplication14
	{
		/// <summary>
		/// Late-bound IDispatch callers use DispIds. Each property and its accessor carry the same
		/// number, and it must stay equal to the value in the type library.
		/// </summary>
		[DispId(1000)]
		IAutoApplication Application
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1000)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(1001)]
		IAutoBase Parent
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1001)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// All four arguments are marshaled as BSTRs; a null string is passed as a null BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(2)]
		void Init([In][MarshalAs(UnmanagedType.BStr)] string ConnectionName, [In][MarshalAs(UnmanagedType.BStr)] string ConnectionKey, [In][MarshalAs(UnmanagedType.BStr)] string UserName, [In][MarshalAs(UnmanagedType.BStr)] string UserPass);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(3)]
		void SelectMand([In][MarshalAs(UnmanagedType.BStr)] string Nr);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(5)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IAutoProtokoll NewProtocoll([In][MarshalAs(UnmanagedType.BStr)] string Bez);

		/// <summary>
		/// Value is wrapped in a VARIANT, so strings, numbers, dates or null can be passed through
		/// the same parameter.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(6)]
		void WriteLn([In][MarshalAs(UnmanagedType.Struct)] object Value);

		[DispId(7)]
		AutoEvent Event
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(7)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(8)]
		AutoDataSetInfos DataSetInfos
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(8)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[DispId(9)]
		string MandPfad
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(9)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(10)]
		string TempPfad
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(10)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// Each argument is a VARIANT passed by reference in both directions, so the callee can
		/// replace the boxed value. Callers read the results from the same variables after the call
		/// returns.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1)]
		void GetKundendaten([In][Out][MarshalAs(UnmanagedType.Struct)] ref object aKundennummer, [In][Out][MarshalAs(UnmanagedType.Struct)] ref object aFirmenname, [In][Out][MarshalAs(UnmanagedType.Struct)] ref object aPostleitzahl);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(11)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetVersion();

		/// <summary>
		/// C# cannot declare named indexed properties, so this two-argument read-only property is
		/// written as an indexer. IndexerName keeps its metadata name as PossibleLayoutGroup, and
		/// C# callers write app[aModul, aDBName].
		/// </summary>
		[IndexerName("PossibleLayoutGroup")]
		[DispId(15)]
		string this[[In][MarshalAs(UnmanagedType.BStr)] string aModul, [In][MarshalAs(UnmanagedType.BStr)] string aDBName]
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(15)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// The COM property takes a Name argument, so its getter and setter are declared as a
		/// get_/set_ method pair sharing DispId 13. SpecialName marks them as accessors, and C#
		/// callers invoke them as ordinary methods.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(13)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_Konfiguration([In][MarshalAs(UnmanagedType.BStr)] string Name);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(13)]
		[SpecialName]
		void set_Konfiguration([In][MarshalAs(UnmanagedType.BStr)] string Name, [In][MarshalAs(UnmanagedType.BStr)] string Value);

		/// <summary>
		/// Same get_/set_ pattern as Konfiguration, under DispId 16.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(16)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_GloKonfiguration([In][MarshalAs(UnmanagedType.BStr)] string Name);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(16)]
		[SpecialName]
		void set_GloKonfiguration([In][MarshalAs(UnmanagedType.BStr)] string Name, [In][MarshalAs(UnmanagedType.BStr)] string Value);

		/// <summary>
		/// Same get_/set_ pattern again, under DispId 17.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(17)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_BzrKonfiguration([In][MarshalAs(UnmanagedType.BStr)] string Name);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(17)]
		[SpecialName]
		void set_BzrKonfiguration([In][MarshalAs(UnmanagedType.BStr)] string Name, [In][MarshalAs(UnmanagedType.BStr)] string Value);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(14)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetVersionEx();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(19)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetData([In][MarshalAs(UnmanagedType.BStr)] string Definition);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(20)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string FunctionCall([In][MarshalAs(UnmanagedType.BStr)] string Params);

		/// <summary>
		/// 32-bit integer property with both accessors; int needs no MarshalAs attribute.
		/// </summary>
		[DispId(1002)]
		int RequestRetryCount
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1002)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1002)]
			[param: In]
			set;
		}

		[DispId(1003)]
		int RequestTimeOut
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1003)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1003)]
			[param: In]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(201)]
		void LogOff();

		[DispId(1201)]
		string ExternalUserName
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1201)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1201)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1301)]
		int AddActivation([In][MarshalAs(UnmanagedType.BStr)] string FirmenName, [In][MarshalAs(UnmanagedType.BStr)] string Postleitzahl, [In][MarshalAs(UnmanagedType.BStr)] string Key);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1401)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetModifiedTableNames();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1501)]
		void DeInit();

		/// <summary>
		/// The six out parameters map to pointers the callee fills. long is 64-bit and double is an
		/// 8-byte float, so the native signature must use matching widths in this exact order.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1601)]
		void GetSessionPerformance(out long PacketsRead, out long BytesRead, out double WorkTime, out double WorkWriteTime, out long PacketsWrite, out long BytesWrite);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1602)]
		[return: MarshalAs(UnmanagedType.Interface)]
		AutoStackTraceLogger CreateLogger([In][MarshalAs(UnmanagedType.BStr)] string aBez);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1603)]
		void Log([In][MarshalAs(UnmanagedType.BStr)] string aInfo, [In] int aAddLevel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1701)]
		int GetEComPaket();

		/// <summary>
		/// TypeLibFunc 64 is the hidden flag, so type-library browsers do not list this method.
		/// Values is an in/out VARIANT the callee may replace.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc(64)]
		[DispId(1702)]
		int GetEComPaketEx([In][Out][MarshalAs(UnmanagedType.Struct)] ref object Values);

		/// <summary>
		/// The native COM DATE return value is converted to a managed DateTime.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1703)]
		DateTime GetServerDateTime();
	}
}
