/*
 * Declares two COM interop interfaces through which managed code drives a record set held by a COM
 * server: moving a cursor, editing and posting rows, key and range lookups, transactions, filters,
 * and the Fields and Indices collections. The interfaces carry no logic; each call goes through
 * the runtime's COM binding. A member's position fixes its vtable slot for early-bound calls, and
 * its DispId fixes its identity for late-bound IDispatch calls. IAutoDataSet4 repeats
 * IAutoDataSet3's members in the same order and appends one method, so both share one slot layout
 * up to that method.
 */
namespace WelbeVex {

  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  /// <summary>
  /// The Guid is the interface identifier the runtime asks for through QueryInterface when a COM
  /// object is cast to this type, so the cast fails unless the server answers to it. ComImport with
  /// InternalCall means there is no managed body and every call is forwarded through the object's
  /// vtable. Because the interface is dual, slots 0 to 6 belong to IUnknown and IDispatch, and the
  /// members below take slots from 7 on in declaration order. The runtime does not place
  /// IAutoDataSet2's members in this vtable, so reordering or removing a line shifts every later
  /// slot.
  /// </summary>
  [Guid("099BAF5A-2283-4AF0-80F1-CA166F802DA5")]
  [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
  [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
  [System.Runtime.InteropServices.ComImport()]
  public interface IAutoDataSet3 : IAutoDataSet2 {
  
    // Interop.WelbeVex.IAutoDataSet3.Application
    [DispId(1000)]
    IAutoApplication Application {
      // As the first member, this getter is slot 7. No member uses PreserveSig, so a failing
      // HRESULT from the server surfaces as a managed exception rather than a return value.
      [DispId(1000)]
      [return: MarshalAs(UnmanagedType.Interface)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.Parent
    [DispId(1001)]
    IAutoBase Parent {
      // Parent's getter is slot 8. The interface pointer it returns is wrapped as IAutoBase, which
      // is a different type from the one Application returns.
      [DispId(1001)]
      [return: MarshalAs(UnmanagedType.Interface)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.First
    [DispId(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void First();

    // Interop.WelbeVex.IAutoDataSet3.Last
    [DispId(2)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Last();

    // Interop.WelbeVex.IAutoDataSet3.Prior
    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Prior();

    // Interop.WelbeVex.IAutoDataSet3.Next
    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Next();

    // Interop.WelbeVex.IAutoDataSet3.Edit
    [DispId(5)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Edit();

    // Interop.WelbeVex.IAutoDataSet3.Append
    [DispId(6)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Append();

    // Interop.WelbeVex.IAutoDataSet3.Post
    [DispId(7)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Post();

    // Interop.WelbeVex.IAutoDataSet3.Cancel
    [DispId(8)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Cancel();

    // Interop.WelbeVex.IAutoDataSet3.Delete
    [DispId(9)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Delete();

    // Interop.WelbeVex.IAutoDataSet3.ClearFields
    [DispId(10)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void ClearFields();

    // Interop.WelbeVex.IAutoDataSet3.Bof
    [DispId(12)]
    bool Bof {
      // Bof is read-only and is slot 19. A bool on a COM interface member marshals by default as
      // VARIANT_BOOL, where true is -1 and false is 0.
      [DispId(12)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.Eof
    [DispId(13)]
    bool Eof {
      // Eof is slot 20. Because it declares no setter, it reserves only one slot, unlike Bookmark
      // below.
      [DispId(13)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.Bookmark
    [DispId(15)]
    string Bookmark {
      // The getter and setter share DispId 15, so late-bound callers see one property, read with a
      // property-get and written with a property-put. Early-bound calls still use two slots, 21
      // for get and 22 for set.
      [DispId(15)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
      // This is slot 22. The string marshals as a BSTR, and In means data flows only to the
      // server, so nothing the server does to the argument is copied back.
      [DispId(15)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In()]
      [param: MarshalAs(UnmanagedType.BStr)]
      set;
    }

    // Interop.WelbeVex.IAutoDataSet3.RecordCount
    [DispId(14)]
    int RecordCount {
      // RecordCount is slot 23, although its DispId 14 is lower than Bookmark's 15. This shows
      // that DispId order and vtable order are independent.
      [DispId(14)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.Fields
    [DispId(22)]
    AutoFields Fields {
      // Fields is slot 24. The declared type is AutoFields, and the MarshalAs Interface return
      // means the server hands back an interface pointer that the runtime wraps in that type.
      [DispId(22)]
      [return: MarshalAs(UnmanagedType.Interface)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.Indices
    [DispId(17)]
    AutoIndices Indices {
      // Indices is slot 25 but has DispId 17, again out of step with its declaration order after
      // Fields (DispId 22).
      [DispId(17)]
      [return: MarshalAs(UnmanagedType.Interface)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.SetRangeStart
    [DispId(24)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetRangeStart();

    // Interop.WelbeVex.IAutoDataSet3.SetRangeEnd
    [DispId(25)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetRangeEnd();

    // Interop.WelbeVex.IAutoDataSet3.ApplyRange
    [DispId(26)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void ApplyRange();

    // Interop.WelbeVex.IAutoDataSet3.CancelRange
    [DispId(27)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void CancelRange();

    // Interop.WelbeVex.IAutoDataSet3.SetKey
    [DispId(28)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetKey();

    // Interop.WelbeVex.IAutoDataSet3.GotoKey
    [DispId(29)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool GotoKey();

    // Interop.WelbeVex.IAutoDataSet3.GotoNearest
    [DispId(30)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void GotoNearest();

    // Interop.WelbeVex.IAutoDataSet3.Insert
    [DispId(32)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Insert();

    // Interop.WelbeVex.IAutoDataSet3.Name
    [DispId(19)]
    string Name {
      // Name is slot 34. The returned BSTR becomes a managed string.
      [DispId(19)]
      [return: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.Info
    [DispId(33)]
    string Info {
      // Info is slot 35 with DispId 33. It is a property separate from the GetInfoString method,
      // which has DispId 23 and slot 39.
      [DispId(33)]
      [return: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.PostNestedDataSet
    [DispId(11)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void PostNestedDataSet();

    // Interop.WelbeVex.IAutoDataSet3.OrgName
    [DispId(20)]
    string OrgName {
      // OrgName is read-only and is slot 37. It has its own DispId 20, separate from Name's 19.
      [DispId(20)]
      [return: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.DeleteTable
    [DispId(21)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void DeleteTable();

    // Interop.WelbeVex.IAutoDataSet3.GetInfoString
    [DispId(23)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    string GetInfoString();

    // Interop.WelbeVex.IAutoDataSet3.EditRangeEnd
    [DispId(31)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void EditRangeEnd();

    // Interop.WelbeVex.IAutoDataSet3.EditRangeStart
    [DispId(35)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void EditRangeStart();

    // Interop.WelbeVex.IAutoDataSet3.IsRanged
    [DispId(36)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool IsRanged();

    // Interop.WelbeVex.IAutoDataSet3.EditKey
    [DispId(37)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void EditKey();

    // Interop.WelbeVex.IAutoDataSet3.KeyFieldCount
    [DispId(42)]
    int KeyFieldCount {
      // KeyFieldCount's getter is slot 44. The getter and setter both use DispId 42.
      [DispId(42)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      // The setter is slot 45 and passes a 32-bit int by value. In only makes the default
      // in-direction explicit.
      [DispId(42)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In()]
      set;
    }

    // Interop.WelbeVex.IAutoDataSet3.IsEmpty
    [DispId(38)]
    bool IsEmpty {
      // IsEmpty is slot 46 and is a property, while IsRanged is a method. The next member,
      // SetSatzDatum at slot 47, takes DateTime values, which the runtime marshals as COM DATE by
      // default.
      [DispId(38)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet3.SetSatzDatum
    [DispId(39)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetSatzDatum([In()] DateTime ErstDat, [In()] [MarshalAs(UnmanagedType.BStr)] string ErstBzr, [In()] DateTime AendDat, [In()] [MarshalAs(UnmanagedType.BStr)] string AendBzr);

    // Interop.WelbeVex.IAutoDataSet3.StartTransaction
    [DispId(40)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void StartTransaction();

    // Interop.WelbeVex.IAutoDataSet3.Commit
    [DispId(41)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Commit();

    // Interop.WelbeVex.IAutoDataSet3.Rollback
    [DispId(44)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Rollback();

    // Interop.WelbeVex.IAutoDataSet3.TryStartTransaction
    [DispId(45)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool TryStartTransaction();

    // Interop.WelbeVex.IAutoDataSet3.TransactionCorrupted
    [DispId(48)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void TransactionCorrupted();

    // Interop.WelbeVex.IAutoDataSet3.DeleteAll
    [DispId(47)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void DeleteAll();

    // Interop.WelbeVex.IAutoDataSet3.CheckDelete
    [DispId(46)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool CheckDelete([In()] bool aMeld, [In()] bool aIgnoreWarnings);

    // Interop.WelbeVex.IAutoDataSet3.AutoSetSatzDatum
    [DispId(49)]
    bool AutoSetSatzDatum {
      // AutoSetSatzDatum's getter is slot 55. It follows CheckDelete at slot 54 even though
      // CheckDelete's DispId 46 is lower than DeleteAll's 47.
      [DispId(49)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      // The setter is slot 56, and its bool argument travels as VARIANT_BOOL.
      [DispId(49)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In()]
      set;
    }

    // Interop.WelbeVex.IAutoDataSet3.UnLockTableAll
    [DispId(52)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void UnLockTableAll();

    // Interop.WelbeVex.IAutoDataSet3.Filter
    [DispId(56)]
    string Filter {
      // Filter's getter is slot 58. UnLockTableAll sits between AutoSetSatzDatum and Filter at
      // slot 57.
      [DispId(56)]
      [return: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      // The setter is slot 59. The managed string is sent as an in-only BSTR.
      [DispId(56)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In()]
      [param: MarshalAs(UnmanagedType.BStr)]
      set;
    }

    // Interop.WelbeVex.IAutoDataSet3.Filtered
    [DispId(57)]
    bool Filtered {
      // Filtered's getter is slot 60, with DispId 57 for both accessors.
      [DispId(57)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      // The setter is slot 61, the last slot IAutoDataSet3 declares. Any member added to this
      // interface must come after it to keep the earlier slots in place.
      [DispId(57)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In()]
      set;
    }
  }

  /// <summary>
  /// This interface has its own IID, separate from IAutoDataSet3's. It redeclares every
  /// IAutoDataSet3 member in the same order because inherited members are not laid out in a COM
  /// import interface's vtable. As a result, slots 7 to 61 line up with IAutoDataSet3's, and
  /// MoveFromToHistory is appended at slot 62.
  /// </summary>
  [Guid("4D678542-EF16-484C-9270-D525C480C4D7")]
  [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
  [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
  [System.Runtime.InteropServices.ComImport()]
  public interface IAutoDataSet4 : IAutoDataSet3 {
  
    // Interop.WelbeVex.IAutoDataSet4.Application
    [DispId(1000)]
    IAutoApplication Application {
      // This repeats IAutoDataSet3's Application with the same DispId 1000. The redeclaration
      // hides the inherited member, so a call through an IAutoDataSet4 reference uses this
      // interface's slot 7.
      [DispId(1000)]
      [return: MarshalAs(UnmanagedType.Interface)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.Parent
    [DispId(1001)]
    IAutoBase Parent {
      // Parent keeps DispId 1001 and slot 8, matching IAutoDataSet3.
      [DispId(1001)]
      [return: MarshalAs(UnmanagedType.Interface)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.First
    [DispId(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void First();

    // Interop.WelbeVex.IAutoDataSet4.Last
    [DispId(2)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Last();

    // Interop.WelbeVex.IAutoDataSet4.Prior
    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Prior();

    // Interop.WelbeVex.IAutoDataSet4.Next
    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Next();

    // Interop.WelbeVex.IAutoDataSet4.Edit
    [DispId(5)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Edit();

    // Interop.WelbeVex.IAutoDataSet4.Append
    [DispId(6)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Append();

    // Interop.WelbeVex.IAutoDataSet4.Post
    [DispId(7)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Post();

    // Interop.WelbeVex.IAutoDataSet4.Cancel
    [DispId(8)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Cancel();

    // Interop.WelbeVex.IAutoDataSet4.Delete
    [DispId(9)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Delete();

    // Interop.WelbeVex.IAutoDataSet4.ClearFields
    [DispId(10)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void ClearFields();

    // Interop.WelbeVex.IAutoDataSet4.Bof
    [DispId(12)]
    bool Bof {
      // Bof keeps slot 19, and its bool marshals as VARIANT_BOOL.
      [DispId(12)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.Eof
    [DispId(13)]
    bool Eof {
      // Eof stays read-only at slot 20, so Bookmark's slots remain 21 and 22.
      [DispId(13)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.Bookmark
    [DispId(15)]
    string Bookmark {
      // The Bookmark getter is slot 21 and returns a BSTR as a managed string.
      [DispId(15)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [return: MarshalAs(UnmanagedType.BStr)]
      get;
      // The Bookmark setter is slot 22 and sends an in-only BSTR under the shared DispId 15.
      [DispId(15)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In()]
      [param: MarshalAs(UnmanagedType.BStr)]
      set;
    }

    // Interop.WelbeVex.IAutoDataSet4.RecordCount
    [DispId(14)]
    int RecordCount {
      // RecordCount is slot 23 with DispId 14, as in IAutoDataSet3.
      [DispId(14)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.Fields
    [DispId(22)]
    AutoFields Fields {
      // Fields is slot 24 and returns the server's interface pointer wrapped as AutoFields.
      [DispId(22)]
      [return: MarshalAs(UnmanagedType.Interface)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.Indices
    [DispId(17)]
    AutoIndices Indices {
      // Indices is slot 25 with DispId 17, matching IAutoDataSet3.
      [DispId(17)]
      [return: MarshalAs(UnmanagedType.Interface)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.SetRangeStart
    [DispId(24)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetRangeStart();

    // Interop.WelbeVex.IAutoDataSet4.SetRangeEnd
    [DispId(25)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetRangeEnd();

    // Interop.WelbeVex.IAutoDataSet4.ApplyRange
    [DispId(26)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void ApplyRange();

    // Interop.WelbeVex.IAutoDataSet4.CancelRange
    [DispId(27)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void CancelRange();

    // Interop.WelbeVex.IAutoDataSet4.SetKey
    [DispId(28)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetKey();

    // Interop.WelbeVex.IAutoDataSet4.GotoKey
    [DispId(29)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool GotoKey();

    // Interop.WelbeVex.IAutoDataSet4.GotoNearest
    [DispId(30)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void GotoNearest();

    // Interop.WelbeVex.IAutoDataSet4.Insert
    [DispId(32)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Insert();

    // Interop.WelbeVex.IAutoDataSet4.Name
    [DispId(19)]
    string Name {
      // Name is slot 34 with DispId 19.
      [DispId(19)]
      [return: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.Info
    [DispId(33)]
    string Info {
      // Info is slot 35 with DispId 33, separate from GetInfoString at slot 39.
      [DispId(33)]
      [return: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.PostNestedDataSet
    [DispId(11)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void PostNestedDataSet();

    // Interop.WelbeVex.IAutoDataSet4.OrgName
    [DispId(20)]
    string OrgName {
      // OrgName is slot 37 with DispId 20.
      [DispId(20)]
      [return: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.DeleteTable
    [DispId(21)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void DeleteTable();

    // Interop.WelbeVex.IAutoDataSet4.GetInfoString
    [DispId(23)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    string GetInfoString();

    // Interop.WelbeVex.IAutoDataSet4.EditRangeEnd
    [DispId(31)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void EditRangeEnd();

    // Interop.WelbeVex.IAutoDataSet4.EditRangeStart
    [DispId(35)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void EditRangeStart();

    // Interop.WelbeVex.IAutoDataSet4.IsRanged
    [DispId(36)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool IsRanged();

    // Interop.WelbeVex.IAutoDataSet4.EditKey
    [DispId(37)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void EditKey();

    // Interop.WelbeVex.IAutoDataSet4.KeyFieldCount
    [DispId(42)]
    int KeyFieldCount {
      // KeyFieldCount's getter is slot 44, sharing DispId 42 with the setter.
      [DispId(42)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      // KeyFieldCount's setter is slot 45 and passes the int by value.
      [DispId(42)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In()]
      set;
    }

    // Interop.WelbeVex.IAutoDataSet4.IsEmpty
    [DispId(38)]
    bool IsEmpty {
      // IsEmpty is slot 46. SetSatzDatum follows at 47, taking its DateTime arguments as COM DATE
      // values.
      [DispId(38)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
    }

    // Interop.WelbeVex.IAutoDataSet4.SetSatzDatum
    [DispId(39)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetSatzDatum([In()] DateTime ErstDat, [In()] [MarshalAs(UnmanagedType.BStr)] string ErstBzr, [In()] DateTime AendDat, [In()] [MarshalAs(UnmanagedType.BStr)] string AendBzr);

    // Interop.WelbeVex.IAutoDataSet4.StartTransaction
    [DispId(40)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void StartTransaction();

    // Interop.WelbeVex.IAutoDataSet4.Commit
    [DispId(41)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Commit();

    // Interop.WelbeVex.IAutoDataSet4.Rollback
    [DispId(44)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Rollback();

    // Interop.WelbeVex.IAutoDataSet4.TryStartTransaction
    [DispId(45)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool TryStartTransaction();

    // Interop.WelbeVex.IAutoDataSet4.TransactionCorrupted
    [DispId(48)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void TransactionCorrupted();

    // Interop.WelbeVex.IAutoDataSet4.DeleteAll
    [DispId(47)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void DeleteAll();

    // Interop.WelbeVex.IAutoDataSet4.CheckDelete
    [DispId(46)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool CheckDelete([In()] bool aMeld, [In()] bool aIgnoreWarnings);

    // Interop.WelbeVex.IAutoDataSet4.AutoSetSatzDatum
    [DispId(49)]
    bool AutoSetSatzDatum {
      // AutoSetSatzDatum's getter is slot 55 with DispId 49.
      [DispId(49)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      // AutoSetSatzDatum's setter is slot 56, and its bool travels as VARIANT_BOOL.
      [DispId(49)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In()]
      set;
    }

    // Interop.WelbeVex.IAutoDataSet4.UnLockTableAll
    [DispId(52)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void UnLockTableAll();

    // Interop.WelbeVex.IAutoDataSet4.Filter
    [DispId(56)]
    string Filter {
      // Filter's getter is slot 58, after UnLockTableAll at 57.
      [DispId(56)]
      [return: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      // Filter's setter is slot 59 and sends an in-only BSTR.
      [DispId(56)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In()]
      [param: MarshalAs(UnmanagedType.BStr)]
      set;
    }

    // Interop.WelbeVex.IAutoDataSet4.Filtered
    [DispId(57)]
    bool Filtered {
      // Filtered's getter is slot 60 with DispId 57.
      [DispId(57)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      get;
      // Filtered's setter is slot 61. MoveFromToHistory follows at slot 62 with DispId 53, which
      // no IAutoDataSet3 member uses, so late-bound lookups of it do not collide with any
      // inherited member.
      [DispId(57)]
      [MethodImpl(MethodImplOptions.InternalCall)]
      [param: In()]
      set;
    }

    // Interop.WelbeVex.IAutoDataSet4.MoveFromToHistory
    [DispId(53)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool MoveFromToHistory();
  }
}
