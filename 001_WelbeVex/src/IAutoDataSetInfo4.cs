/*
 * Declares IAutoDataSetInfo4, which repeats three IAutoDataSetInfo3 methods with the same DispIds
 * to keep its vtable layout and adds OptimizeChangeInfo.
 */
#pragma warning disable CS1591

namespace WelbeVex
{
    using System;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("50353243-2C4E-48BD-B95A-50BEDD243DC8")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IAutoDataSetInfo4 : IAutoDataSetInfo3
    {
        [DispId(8)]
        void Restruct();

        [DispId(9)]
        void CheckDateiBeschreibung();

        [DispId(508)]
        [return: MarshalAs(UnmanagedType.Error)]
        int SetupTable();

        /// <summary>
        /// The DateTime arguments are marshaled as COM DATE values by default.
        /// </summary>
        [DispId(601)]
        void OptimizeChangeInfo([In] DateTime Start, [In] DateTime End, [In][MarshalAs(UnmanagedType.BStr)] string Area);
    }
}
