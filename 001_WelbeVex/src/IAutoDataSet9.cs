/*
 * Declares IAutoDataSet9, a COM-imported interface through which .NET code calls a native data set
 * object. It exposes First, Last, Prior, Next, Bof, Eof and Bookmark; Edit, Append, Insert, Post,
 * Cancel and Delete; key and range calls; Filter and Filtered; transaction calls; and the
 * cached-read calls. Every member carries new and an explicit DispId and has no managed body, so
 * the runtime's COM wrapper forwards each call to the native object. Declaration order sets each
 * member's vtable slot and does not follow DispId order, so members must not be sorted or moved.
 * Calls that look paired, such as StartTransaction with Commit or Rollback, are independent
 * declarations, and nothing here enforces their order.
 */
#pragma warning disable 1591

namespace WelbeVex
{
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Interface IAutoDataSet9
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    [System.Runtime.InteropServices.GuidAttribute("4B933656-FA82-4FE5-BFF3-39EDF0B73B71")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IAutoDataSet9 : IAutoDataSet8
    {
        
        /// <summary>
        /// Property Application
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1000)]
        new WelbeVex.IAutoApplication Application
        { 
            // Application is redeclared with DispId 1000 and interface marshalling. The new
            // keyword hides the member inherited through IAutoDataSet8, so calls on an
            // IAutoDataSet9 reference use this interface's own slot.
            [System.Runtime.InteropServices.DispIdAttribute(1000)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Parent
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1001)]
        new WelbeVex.IAutoBase Parent
        { 
            // Parent is typed IAutoBase, so reaching a more specific interface takes a cast. The
            // cast queries the native object and throws InvalidCastException when that interface
            // is unsupported.
            [System.Runtime.InteropServices.DispIdAttribute(1001)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Method First
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void First();
        
        /// <summary>
        /// Method Last
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Last();
        
        /// <summary>
        /// Method Prior
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Prior();
        
        /// <summary>
        /// Method Next
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Next();
        
        /// <summary>
        /// Method Edit
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Edit();
        
        /// <summary>
        /// Method Append
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Append();
        
        /// <summary>
        /// Method Post
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Post();
        
        /// <summary>
        /// Method Cancel
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Cancel();
        
        /// <summary>
        /// Method Delete
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Delete();
        
        /// <summary>
        /// Method ClearFields
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void ClearFields();
        
        /// <summary>
        /// Property Bof
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        new bool Bof
        { 
            // Bof is get-only and marshalled as a VARIANT_BOOL. Its DispId 12 follows ClearFields
            // at 10, while 11 belongs to PostNestedDataSet declared much later, which shows that
            // DispIds do not track declaration order.
            [System.Runtime.InteropServices.DispIdAttribute(12)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Eof
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        new bool Eof
        { 
            // Each read of Eof, like Bof, is a separate native call. A loop that tests Eof after
            // every Next therefore makes two cross-boundary calls per record, so 100 records cost
            // 200 calls.
            [System.Runtime.InteropServices.DispIdAttribute(13)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Bookmark
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        new string Bookmark
        { 
            // The getter returns the bookmark as a BSTR that is converted to a System.String. The
            // marshaller frees the native string, so the managed copy stays valid independently of
            // the native object.
            [System.Runtime.InteropServices.DispIdAttribute(15)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The setter passes the string in only, as a BSTR the marshaller allocates for the
            // call and frees afterwards. A null string is passed as a null BSTR.
            [System.Runtime.InteropServices.DispIdAttribute(15)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Property RecordCount
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        new int RecordCount
        { 
            // Bookmark (DispId 15) is declared before RecordCount (DispId 14). This is the slot
            // order and must be kept even though the ids run backwards. RecordCount is read as a
            // 32-bit signed int.
            [System.Runtime.InteropServices.DispIdAttribute(14)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Fields
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(22)]
        new WelbeVex.AutoFields Fields
        { 
            // Fields here returns AutoFields under DispId 22, a different declared type and id
            // from the AutoFieldInfos property on IAutoDataSetInfo. Each read makes a native call
            // and returns a wrapper, which Marshal.ReleaseComObject can release early.
            [System.Runtime.InteropServices.DispIdAttribute(22)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Indices
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        new WelbeVex.AutoIndices Indices
        { 
            // Indices returns AutoIndices under DispId 17. Keeping it in a local when it is used
            // repeatedly saves one native call per access.
            [System.Runtime.InteropServices.DispIdAttribute(17)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Method SetRangeStart
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(24)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void SetRangeStart();
        
        /// <summary>
        /// Method SetRangeEnd
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(25)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void SetRangeEnd();
        
        /// <summary>
        /// Method ApplyRange
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(26)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void ApplyRange();
        
        /// <summary>
        /// Method CancelRange
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(27)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void CancelRange();
        
        /// <summary>
        /// Method SetKey
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void SetKey();
        
        /// <summary>
        /// Method GotoKey
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(29)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new bool GotoKey();
        
        /// <summary>
        /// Method GotoNearest
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(30)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void GotoNearest();
        
        /// <summary>
        /// Method Insert
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(32)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Insert();
        
        /// <summary>
        /// Property Name
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(19)]
        new string Name
        { 
            // Name has DispId 19 here, not the 1 used by IAutoDataSetInfo, because dispatch ids
            // are scoped to each interface. The BSTR result is converted to a string and the
            // native copy is freed.
            [System.Runtime.InteropServices.DispIdAttribute(19)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Info
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(33)]
        new string Info
        { 
            // Info is read-only and separate from the GetInfoString method (DispId 23) declared
            // later. Both return a BSTR, but they occupy distinct slots and dispatch ids.
            [System.Runtime.InteropServices.DispIdAttribute(33)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Method PostNestedDataSet
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void PostNestedDataSet();
        
        /// <summary>
        /// Property OrgName
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        new string OrgName
        { 
            // OrgName sits between PostNestedDataSet and DeleteTable in slot order. Its DispId 20
            // continues from Name's 19, although the members declared between them hold ids 33 and
            // 11.
            [System.Runtime.InteropServices.DispIdAttribute(20)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Method DeleteTable
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(21)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void DeleteTable();
        
        /// <summary>
        /// Method GetInfoString
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new string GetInfoString();
        
        /// <summary>
        /// Method EditRangeEnd
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(31)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void EditRangeEnd();
        
        /// <summary>
        /// Method EditRangeStart
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(35)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void EditRangeStart();
        
        /// <summary>
        /// Method IsRanged
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(36)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new bool IsRanged();
        
        /// <summary>
        /// Method EditKey
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(37)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void EditKey();
        
        /// <summary>
        /// Property KeyFieldCount
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(42)]
        new int KeyFieldCount
        { 
            // KeyFieldCount can be read and written. The getter returns a 32-bit signed int from
            // the native object.
            [System.Runtime.InteropServices.DispIdAttribute(42)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The setter passes the int in by value. Nothing on the managed side checks its range,
            // so a negative or oversized count reaches the native object unchanged.
            [System.Runtime.InteropServices.DispIdAttribute(42)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Property IsEmpty
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(38)]
        new bool IsEmpty
        { 
            // IsEmpty (DispId 38) is declared after KeyFieldCount (DispId 42) and before
            // SetSatzDatum (DispId 39), another place where slot order and id order differ.
            [System.Runtime.InteropServices.DispIdAttribute(38)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Method SetSatzDatum
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(39)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void SetSatzDatum([System.Runtime.InteropServices.In()] System.DateTime ErstDat, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErstBzr, [System.Runtime.InteropServices.In()] System.DateTime AendDat, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string AendBzr);
        
        /// <summary>
        /// Method StartTransaction
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(40)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void StartTransaction();
        
        /// <summary>
        /// Method Commit
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(41)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Commit();
        
        /// <summary>
        /// Method Rollback
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(44)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Rollback();
        
        /// <summary>
        /// Method TryStartTransaction
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(45)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new bool TryStartTransaction();
        
        /// <summary>
        /// Method TransactionCorrupted
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(48)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void TransactionCorrupted();
        
        /// <summary>
        /// Method DeleteAll
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(47)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void DeleteAll();
        
        /// <summary>
        /// Method CheckDelete
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(46)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new bool CheckDelete([System.Runtime.InteropServices.In()] bool aMeld, [System.Runtime.InteropServices.In()] bool aIgnoreWarnings);
        
        /// <summary>
        /// Property AutoSetSatzDatum
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(49)]
        new bool AutoSetSatzDatum
        { 
            // AutoSetSatzDatum is a read-write flag marshalled as a VARIANT_BOOL. It is a separate
            // member from the SetSatzDatum method above, whose two DateTime arguments are
            // marshalled as OLE Automation DATE values.
            [System.Runtime.InteropServices.DispIdAttribute(49)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The setter passes the bool in as a VARIANT_BOOL, with true sent as -1 and false as
            // 0.
            [System.Runtime.InteropServices.DispIdAttribute(49)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Method UnLockTableAll
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(52)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void UnLockTableAll();
        
        /// <summary>
        /// Property Filter
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(56)]
        new string Filter
        { 
            // Filter is a read-write BSTR property. Reading it returns the native string converted
            // to System.String, and a null BSTR becomes null.
            [System.Runtime.InteropServices.DispIdAttribute(56)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // Assigning Filter sends the string in as a temporary BSTR. Setting Filtered is a
            // separate native call, so changing both takes two calls in whatever order the caller
            // writes them.
            [System.Runtime.InteropServices.DispIdAttribute(56)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Property Filtered
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(57)]
        new bool Filtered
        { 
            // Filtered (DispId 57) follows Filter (DispId 56) in both id and slot order. Its
            // getter converts the returned VARIANT_BOOL to bool.
            [System.Runtime.InteropServices.DispIdAttribute(57)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The setter sends the flag in by value, and nothing on the managed side ties it to
            // the current Filter string.
            [System.Runtime.InteropServices.DispIdAttribute(57)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Method MoveFromToHistory
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(53)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new bool MoveFromToHistory();
        
        /// <summary>
        /// Method DbFindNextNum
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(54)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new string DbFindNextNum();
        
        /// <summary>
        /// Method IDString
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(201)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new string IDString();
        
        /// <summary>
        /// Method SetupNr
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(901)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new string SetupNr([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string VgbNr);
        
        /// <summary>
        /// Method SetupLtzAendDat
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1002)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void SetupLtzAendDat([System.Runtime.InteropServices.In()] System.DateTime LtzAend);
        
        /// <summary>
        /// Method StartSnapShotTransaction
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1101)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void StartSnapShotTransaction();
        
        /// <summary>
        /// Method CachedOptimumReadOn
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1103)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void CachedOptimumReadOn();
        
        /// <summary>
        /// Method EndSnapShotTransaction
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1102)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void EndSnapShotTransaction();
        
        /// <summary>
        /// Method CachedOptimumReadOff
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1104)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void CachedOptimumReadOff();
        
        /// <summary>
        /// Method CachedNext
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1105)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void CachedNext();
    }
}
