/*
 * Declares the IDispatch-only, hidden event interface IAutoDataSetNotificationsEvents and one
 * delegate per event. Its seventeen methods are paired Before/After notifications around cancel,
 * close, delete, edit, insert, open, post and scroll, plus OnNewRecord. None of them takes
 * arguments or returns a value. Each delegate below matches the parameterless signature of the
 * method with the same suffix, so a handler can be held as a .NET delegate.
 */
#pragma warning disable CS1591

namespace WelbeVex
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because the interface is IDispatch-only, each notification arrives through Invoke by DispId,
    /// so the ids 1 to 17 must match the sender, while the order of the declarations does not
    /// matter.
    /// </summary>
    [ComImport]
    [Guid("D38008CE-2AF5-11D3-BA00-004005232B30")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IAutoDataSetNotificationsEvents
    {
        /// <summary>
        /// PreserveSig keeps the signature exactly as declared, with no HRESULT-to-exception
        /// translation added to the call.
        /// </summary>
        [PreserveSig]
        [DispId(1)]
        void AfterCancel();

        [DispId(2)]
        [PreserveSig]
        void AfterClose();

        [DispId(3)]
        [PreserveSig]
        void AfterDelete();

        [DispId(4)]
        [PreserveSig]
        void AfterEdit();

        [DispId(5)]
        [PreserveSig]
        void AfterInsert();

        [DispId(6)]
        [PreserveSig]
        void AfterOpen();

        [DispId(7)]
        [PreserveSig]
        void AfterPost();

        [DispId(8)]
        [PreserveSig]
        void AfterScroll();

        [DispId(9)]
        [PreserveSig]
        void BeforeCancel();

        [DispId(10)]
        [PreserveSig]
        void BeforeClose();

        [PreserveSig]
        [DispId(11)]
        void BeforeDelete();

        [PreserveSig]
        [DispId(12)]
        void BeforeEdit();

        [DispId(13)]
        [PreserveSig]
        void BeforeInsert();

        [DispId(14)]
        [PreserveSig]
        void BeforeOpen();

        [PreserveSig]
        [DispId(15)]
        void BeforePost();

        [PreserveSig]
        [DispId(16)]
        void BeforeScroll();

        [DispId(17)]
        [PreserveSig]
        void OnNewRecord();
    }

    /// <summary>
    /// ComVisible(false) keeps these delegates out of anything exported to COM; they are for .NET
    /// code only.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_AfterCancelEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_AfterCloseEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_AfterDeleteEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_AfterEditEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_AfterInsertEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_AfterOpenEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_AfterPostEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_AfterScrollEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_BeforeCancelEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_BeforeCloseEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_BeforeDeleteEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_BeforeEditEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_BeforeInsertEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_BeforeOpenEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_BeforePostEventHandler();

    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_BeforeScrollEventHandler();

    /// <summary>
    /// OnNewRecord is the only notification without a Before/After partner.
    /// </summary>
    [ComVisible(false)]
    public delegate void IAutoDataSetNotificationsEvents_OnNewRecordEventHandler();
}
