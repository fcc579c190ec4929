#pragma warning disable 1591

namespace WelbeVex
{
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Interface IAutoDataSetInfo
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    [System.Runtime.InteropServices.GuidAttribute("DEED36C4-2EB5-11D3-BA03-004005232B30")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IAutoDataSetInfo : IAutoBase
    {
        
        /// <summary>
        /// Property Application
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1000)]
        new WelbeVex.IAutoApplication Application
        { 
            // The accessor repeats the property's DispId 1000 so late-bound and vtable callers
            // reach the same getter. The returned interface pointer is wrapped in a runtime
            // callable wrapper. The new keyword hides any member of the same name inherited from
            // IAutoBase for code typed as IAutoDataSetInfo.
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
            // Parent is returned typed as IAutoBase, so a caller needing a more specific interface
            // must cast. The cast makes the wrapper query the native object and throws
            // InvalidCastException when that interface is not supported.
            [System.Runtime.InteropServices.DispIdAttribute(1001)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Name
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        string Name
        { 
            // The marshaller converts the native BSTR to a System.String and then frees the native
            // string. A null BSTR comes back as null, so callers should not assume Name is
            // non-null.
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property OrgName
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        string OrgName
        { 
            // OrgName is declared like Name, read-only under its own DispId 2. Name and OrgName
            // are therefore fetched by two separate native calls, not read together in one step.
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Bez
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        string Bez
        { 
            // Bez uses the same BSTR marshalling as Name. No setter is declared, so assigning Bez
            // from C# does not compile.
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Fields
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        WelbeVex.AutoFieldInfos Fields
        { 
            // Each read of Fields makes a native call and yields a wrapper for the returned
            // interface pointer. Keeping the result in a local avoids repeated cross-boundary
            // calls while iterating, and Marshal.ReleaseComObject can release it early instead of
            // waiting for finalization.
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Indices
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        WelbeVex.AutoIndexInfos Indices
        { 
            // Indices uses DispId 5 and the same interface marshalling as Fields. Its declared
            // type, AutoIndexInfos, differs from the AutoIndices type returned by the Indices
            // property in IAutoDataSet9.
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property NestedDataSets
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        WelbeVex.AutoNestedDataSetInfos NestedDataSets
        { 
            // NestedDataSets carries DispId 6, and the two methods that follow carry 8 and 9, so
            // DispId 7 is not used in this interface. Renumbering to close the gap would change
            // which ids late-bound callers invoke.
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Method Restruct
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Restruct();
        
        /// <summary>
        /// Method CheckDateiBeschreibung
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CheckDateiBeschreibung();
        
        /// <summary>
        /// Property isNested
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        bool isNested
        { 
            // The bool result is marshalled with the COM interface default, a VARIANT_BOOL, and
            // any nonzero native value reads as true.
            [System.Runtime.InteropServices.DispIdAttribute(10)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
    }
    
    /// <summary>
    /// Interface IAutoDataSetInfo2
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    [System.Runtime.InteropServices.GuidAttribute("9FF6A302-81E5-48D8-8188-A118C8E29E2E")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IAutoDataSetInfo2 : IAutoDataSetInfo
    {
        
        /// <summary>
        /// Property Application
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1000)]
        new WelbeVex.IAutoApplication Application
        { 
            // IAutoDataSetInfo2 is a separate COM interface with its own GUID, so getting it from
            // an IAutoDataSetInfo reference takes a cast that queries the native object. The
            // members from here on repeat the base interface slot by slot, so a member added to
            // the base has to be added here at the same position.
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
            // Parent is redeclared with new so that calls through an IAutoDataSetInfo2 reference
            // use this interface's own slot. Its attributes stay identical to the base declaration
            // so both describe the same native signature.
            [System.Runtime.InteropServices.DispIdAttribute(1001)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Name
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        new string Name
        { 
            // Here new hides the Name inherited from IAutoDataSetInfo. A caller holding an
            // IAutoDataSetInfo2 reference gets this declaration, which keeps DispId 1 and BSTR
            // marshalling.
            [System.Runtime.InteropServices.DispIdAttribute(1)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property OrgName
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        new string OrgName
        { 
            // OrgName keeps DispId 2 from the base, so a late-bound call reaches the same dispatch
            // id whichever of the two interfaces the caller used.
            [System.Runtime.InteropServices.DispIdAttribute(2)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Bez
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        new string Bez
        { 
            // Bez keeps DispId 3 and BSTR marshalling. Changing either one here but not in the
            // base would make the two interfaces describe the same slot differently.
            [System.Runtime.InteropServices.DispIdAttribute(3)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Fields
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        new WelbeVex.AutoFieldInfos Fields
        { 
            // Fields still returns AutoFieldInfos. Declaring a different type here would change
            // which interface the wrapper casts the returned pointer to, not what the native
            // method returns.
            [System.Runtime.InteropServices.DispIdAttribute(4)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property Indices
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        new WelbeVex.AutoIndexInfos Indices
        { 
            // Indices repeats DispId 5 and interface marshalling from the base, keeping its
            // position between Fields and NestedDataSets.
            [System.Runtime.InteropServices.DispIdAttribute(5)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Property NestedDataSets
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        new WelbeVex.AutoNestedDataSetInfos NestedDataSets
        { 
            // NestedDataSets is redeclared at the same position as in the base, directly before
            // Restruct and CheckDateiBeschreibung, so the slot order matches.
            [System.Runtime.InteropServices.DispIdAttribute(6)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Method Restruct
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Restruct();
        
        /// <summary>
        /// Method CheckDateiBeschreibung
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void CheckDateiBeschreibung();
        
        /// <summary>
        /// Property isNested
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        new bool isNested
        { 
            // isNested is the last member both here and in the base. Every member of
            // IAutoDataSetInfo2 is a redeclaration with new, so it adds no members of its own.
            [System.Runtime.InteropServices.DispIdAttribute(10)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
    }
}
