/*
 * Declares how .NET code creates the script engine's scanner, alert, backtest, script output and
 * validation objects and receives their callbacks. Each coclass interface joins the object's main
 * interface with an event interface. The ComEventInterface attribute of that event interface
 * points at a dispatch source interface, and the delegates give the handler signature of each
 * callback.
 */
namespace TradeScriptLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    // Coclass interfaces, source interfaces, their event interfaces and delegates of the script
    // engine's type library, declared the way the classes, sinks and providers beside them use them.

    [CoClass(typeof(ScannerClass))]
    [Guid("B36744FF-29DA-4D1A-8EC5-FA28709150A9")]
    [ComImport]
    public interface Scanner : IScanner, _IScannerEvents_Event { }

    /// <summary>
    /// With ComImport and CoClass, the C# expression new Alert() creates an AlertClass object and
    /// returns it as this interface.
    /// </summary>
    [CoClass(typeof(AlertClass))]
    [Guid("7E2BD722-EBC5-481B-B690-01215E0B0348")]
    [ComImport]
    public interface Alert : IAlert, _IAlertEvents_Event { }

    [CoClass(typeof(BacktestClass))]
    [Guid("6310CAB4-5528-4533-9AA8-37BD763FE109")]
    [ComImport]
    public interface Backtest : IBacktest, _IBacktestEvents_Event { }

    [CoClass(typeof(ScriptOutputClass))]
    [Guid("FD64E200-218C-4920-9CF4-E145AAFA718C")]
    [ComImport]
    public interface ScriptOutput : IScriptOutput, _IScriptOutputEvents_Event { }

    /// <summary>
    /// Validate joins only its main interface, so it has no events to subscribe to.
    /// </summary>
    [CoClass(typeof(ValidateClass))]
    [Guid("A8F448D8-D8FB-4991-835E-D8F5BD97741B")]
    [ComImport]
    public interface Validate : IValidate { }

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("BAF35027-2DD5-4CCF-82CE-5B5388D74341")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface _IScannerEvents {
        /// <summary>
        /// The engine calls this member through IDispatch by this number, not by the method name or
        /// its place in the interface, so the number selects the handler and must equal the
        /// engine's own.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SymbolFound([In] [MarshalAs(UnmanagedType.BStr)] string symbol);

        /// <summary>
        /// Both strings arrive as BSTRs marshalled in only, so a handler's changes to them do not
        /// reach the engine.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ScriptError([In] [MarshalAs(UnmanagedType.BStr)] string symbol, [In] [MarshalAs(UnmanagedType.BStr)] string message);
    }

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("48E1FE57-167A-4BF1-A87F-1CDF759FA8B9")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface _IBacktestEvents {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ScriptError([In] [MarshalAs(UnmanagedType.BStr)] string message);
    }

    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("95F45E4F-0588-45BB-A7BA-38E9CEFFBFDB")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface _IScriptOutputEvents {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ScriptError([In] [MarshalAs(UnmanagedType.BStr)] string message);
    }

    // The providers subscribe handlers through their add_/remove_ methods; the event interfaces
    // name the pairing of source interface and provider.
    [ComEventInterface(typeof(_IScannerEvents), typeof(_IScannerEvents_EventProvider))]
    [ComVisible(false)]
    public interface _IScannerEvents_Event { }

    [ComEventInterface(typeof(_IAlertEvents), typeof(_IAlertEvents_EventProvider))]
    [ComVisible(false)]
    public interface _IAlertEvents_Event { }

    [ComEventInterface(typeof(_IBacktestEvents), typeof(_IBacktestEvents_EventProvider))]
    [ComVisible(false)]
    public interface _IBacktestEvents_Event { }

    [ComEventInterface(typeof(_IScriptOutputEvents), typeof(_IScriptOutputEvents_EventProvider))]
    [ComVisible(false)]
    public interface _IScriptOutputEvents_Event { }

    /// <summary>
    /// ComVisible(false) keeps these delegates out of what COM clients see of this assembly.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IScannerEvents_SymbolFoundEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string symbol);

    [ComVisible(false)]
    public delegate void _IScannerEvents_ScriptErrorEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string symbol, [In] [MarshalAs(UnmanagedType.BStr)] string message);

    /// <summary>
    /// The alert error callback carries three strings: symbol, alert name and description. The
    /// scanner's carries symbol and message, and the backtest and script output callbacks carry
    /// only a message.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IAlertEvents_ScriptErrorEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string Symbol, [In] [MarshalAs(UnmanagedType.BStr)] string AlertName, [In] [MarshalAs(UnmanagedType.BStr)] string Description);

    [ComVisible(false)]
    public delegate void _IBacktestEvents_ScriptErrorEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string message);

    [ComVisible(false)]
    public delegate void _IScriptOutputEvents_ScriptErrorEventHandler([In] [MarshalAs(UnmanagedType.BStr)] string message);
}
