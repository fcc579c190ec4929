/*
 * Declares a COM interface through which managed code drives an object that lives in an external
 * COM server. No member has a managed body, so every call is marshaled to the COM object behind
 * the runtime callable wrapper. Calls bind either early, through vtable slots taken in declaration
 * order, or late, by name through IDispatch using each DispId. Strings cross as BSTRs, returned
 * objects as COM interface pointers, and DateTime values as OLE dates. Whatever state the members
 * read or change is held by the COM object, not by this declaration.
 */
namespace WelbeVex {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The GUID must equal the interface ID that the server exposes, because casting the wrapped
    /// object to this interface queries for it and fails with InvalidCastException if the server
    /// lacks it. The order of the members below sets the vtable slots for early-bound calls and
    /// must mirror the server's layout; DispIds govern only late-bound calls.
    /// </summary>
    [ComImport()]
    [Guid("46169101-5B24-496A-8418-5BEFE4475879")]
    [TypeLibType((short)4160)]
    public interface IAutoDataSet7 : WelbeVex.IAutoDataSet6 {
        /// <summary>
        /// The new modifier hides the same-named member inherited from IAutoDataSet6, so code typed
        /// as IAutoDataSet7 binds to this declaration and its slot in this interface's vtable. The
        /// returned interface pointer is wrapped as a managed COM object.
        /// </summary>
        [DispId(1000)]
        new WelbeVex.IAutoApplication Application {
            [DispId(1000)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Redeclared like Application. Its DispId of 1001 lies far from the small method numbers,
        /// so a caller dispatching by number must use 1001, not a slot position.
        /// </summary>
        [DispId(1001)]
        new WelbeVex.IAutoBase Parent {
            [DispId(1001)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// First through ClearFields take no arguments and return nothing. A failing HRESULT from
        /// the server surfaces at the call site as a COMException or as a mapped .NET exception.
        /// </summary>
        [DispId(1)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void First();
        
        [DispId(2)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Last();
        
        [DispId(3)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Prior();
        
        [DispId(4)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Next();
        
        [DispId(5)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Edit();
        
        [DispId(6)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Append();
        
        [DispId(7)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Post();
        
        [DispId(8)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Cancel();
        
        [DispId(9)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete();
        
        [DispId(10)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ClearFields();
        
        /// <summary>
        /// This bool and those below use the default marshaling for COM interface members,
        /// VARIANT_BOOL, in which true is -1 on the unmanaged side.
        /// </summary>
        [DispId(12)]
        bool Bof {
            [DispId(12)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(13)]
        bool Eof {
            [DispId(13)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The getter and setter share DispId 15, so a late-bound get and a late-bound put differ
        /// only in their dispatch flags, not in the number.
        /// </summary>
        [DispId(15)]
        string Bookmark {
            [DispId(15)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(15)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(14)]
        int RecordCount {
            [DispId(14)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Fields and Indices are redeclared with new, like Application. Their DispIds, 22 and 17,
        /// are out of declaration order, which causes no harm because slot position follows
        /// declaration, not DispId.
        /// </summary>
        [DispId(22)]
        new WelbeVex.AutoFields Fields {
            [DispId(22)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(17)]
        new WelbeVex.AutoIndices Indices {
            [DispId(17)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// SetRangeStart, SetRangeEnd, ApplyRange and CancelRange are declared in that order with
        /// consecutive DispIds 24 to 27. Nothing in this declaration enforces any order of calls
        /// among them.
        /// </summary>
        [DispId(24)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetRangeStart();
        
        [DispId(25)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetRangeEnd();
        
        [DispId(26)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ApplyRange();
        
        [DispId(27)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CancelRange();
        
        [DispId(28)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetKey();
        
        /// <summary>
        /// GotoKey returns a bool while GotoNearest returns nothing, so only GotoKey gives the
        /// caller a result to test. Neither takes arguments, so nothing about a key passes through
        /// these calls.
        /// </summary>
        [DispId(29)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool GotoKey();
        
        [DispId(30)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GotoNearest();
        
        [DispId(32)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Insert();
        
        [DispId(19)]
        string Name {
            [DispId(19)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Info, a read-only property with DispId 33, and GetInfoString, a method with DispId 23,
        /// are distinct members. A late-bound lookup by name resolves each to its own number: the
        /// name Info yields 33, not 23.
        /// </summary>
        [DispId(33)]
        string Info
        {
            [DispId(33)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// PostNestedDataSet has DispId 11 but is declared after Info (33), so its vtable slot
        /// follows Info's. Moving it up to sit by its number would shift every later slot and
        /// misroute early-bound calls.
        /// </summary>
        [DispId(11)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PostNestedDataSet();

        [DispId(20)]
        string OrgName {
            [DispId(20)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(21)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteTable();
        
        [DispId(23)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string GetInfoString();
        
        [DispId(31)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void EditRangeEnd();
        
        [DispId(35)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void EditRangeStart();
        
        [DispId(36)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsRanged();
        
        [DispId(37)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void EditKey();
        
        [DispId(42)]
        int KeyFieldCount {
            [DispId(42)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [DispId(42)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(38)]
        bool IsEmpty {
            [DispId(38)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The four inputs are sent in the order given. The two DateTime values cross as OLE DATE
        /// doubles and the two strings as BSTRs, and a null string is passed as a null BSTR.
        /// </summary>
        [DispId(39)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetSatzDatum([In()] System.DateTime ErstDat, [In()] [MarshalAs(UnmanagedType.BStr)] string ErstBzr, [In()] System.DateTime AendDat, [In()] [MarshalAs(UnmanagedType.BStr)] string AendBzr);
        
        /// <summary>
        /// StartTransaction, Commit, Rollback, TryStartTransaction and TransactionCorrupted carry
        /// DispIds 40, 41, 44, 45 and 48, and DeleteAll (47) then CheckDelete (46) follow them.
        /// These gaps and reversals are harmless only because slots come from declaration order.
        /// </summary>
        [DispId(40)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void StartTransaction();
        
        [DispId(41)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Commit();
        
        [DispId(44)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Rollback();
        
        [DispId(45)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool TryStartTransaction();
        
        [DispId(48)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void TransactionCorrupted();
        
        [DispId(47)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteAll();
        
        /// <summary>
        /// Both bools are sent in as VARIANT_BOOLs, aMeld first and aIgnoreWarnings second, and one
        /// bool is returned. Swapping the two arguments compiles without complaint because they
        /// have the same type.
        /// </summary>
        [DispId(46)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool CheckDelete([In()] bool aMeld, [In()] bool aIgnoreWarnings);
        
        [DispId(49)]
        bool AutoSetSatzDatum {
            [DispId(49)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [DispId(49)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(52)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UnLockTableAll();
        
        /// <summary>
        /// Filter and Filtered are separate properties, a BSTR and a bool. Each has a getter and a
        /// setter on a single DispId, 56 and 57.
        /// </summary>
        [DispId(56)]
        string Filter {
            [DispId(56)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(56)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(57)]
        bool Filtered {
            [DispId(57)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [DispId(57)]
            [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(53)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool MoveFromToHistory();
        
        [DispId(54)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string DbFindNextNum();
        
        /// <summary>
        /// IDString and SetupNr use DispIds 201 and 901, outside the range of the other members, so
        /// late-bound callers must use these exact numbers.
        /// </summary>
        [DispId(201)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string IDString();

        /// <summary>
        /// Takes one BSTR in and returns a BSTR. A null VgbNr reaches the server as a null BSTR.
        /// </summary>
        [DispId(901)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string SetupNr([In()] [MarshalAs(UnmanagedType.BStr)] string VgbNr);
    }
}
