/*
 * Declares IAutoDruckLayout2, the dual COM interface that IAutoDruckLayout3 extends. It re-lists
 * its members with the same DispIds as the layout members above and marks each one new, so calls
 * through an IAutoDruckLayout2 reference bind to these declarations and its vtable slots follow
 * this order.
 */
namespace WelbeVex {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Same TypeLibType flags as the other interfaces, dual and dispatchable; the Guid is the id
    /// the runtime queries for when an object is cast to this interface.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    [System.Runtime.InteropServices.GuidAttribute("198E3253-FE95-483A-AD64-9310FC2635F7")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IAutoDruckLayout2 : WelbeVex.IAutoDruckLayout {
        
        [System.Runtime.InteropServices.DispIdAttribute(1000)]
        new WelbeVex.IAutoApplication Application {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(1001)]
        new WelbeVex.IAutoBase Parent {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(202)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new void Delete();
        
        [System.Runtime.InteropServices.DispIdAttribute(203)]
        new string Name {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Read-only 32-bit unsigned value, marshalled without conversion.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        new uint PrintingHWND {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
    }
}
