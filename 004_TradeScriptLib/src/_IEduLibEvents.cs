/*
 * Declares an IDispatch-only event interface with Alert and ScriptError callbacks, plus a managed
 * delegate matching Alert. Since the interface is dispatch-only, callbacks are matched by DispId,
 * not by member order.
 */
namespace TradeScriptLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;
    
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("8EAE6DA6-5EDF-4B01-92F6-00D4F56E91D0")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface _IAlertEvents
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Alert([In] [MarshalAs(UnmanagedType.BStr)] string Symbol, [In] [MarshalAs(UnmanagedType.BStr)] string AlertName);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ScriptError([In] [MarshalAs(UnmanagedType.BStr)] string Symbol, [In] [MarshalAs(UnmanagedType.BStr)] string AlertName, [In] [MarshalAs(UnmanagedType.BStr)] string Description);
    }
    
    /// <summary>
    /// Matches the two BSTR parameters of _IAlertEvents.Alert. ComVisible(false) keeps it out of
    /// COM type export.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IAlertEvents_AlertEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string Symbol, [In] [MarshalAs(UnmanagedType.BStr)] string AlertName);
}
