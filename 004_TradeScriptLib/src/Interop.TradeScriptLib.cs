/*
 * Connects managed code to a COM scripting component. Two COM-imported classes expose methods for
 * price records, date conversion and scripts. Four pairs of helper classes turn COM
 * connection-point events into .NET delegate calls. For each event interface, an event provider
 * wraps the COM object's IConnectionPointContainer, finds the connection point when the first
 * handler is added, and registers one sink object per handler through Advise. COM calls the sink's
 * methods, and each sink forwards the arguments to the one delegate it holds. Removing a handler
 * unadvises its sink by the saved cookie, and removing the last one releases the connection point
 * so the next add starts over.
 */
namespace TradeScriptLib {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// ClassInterface None means COM sees only the _IScannerEvents methods on this sink, and
    /// FHidden hides it in type library browsers. The provider creates one instance per handler, so
    /// each instance is its own COM sink with its own cookie.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IScannerEvents_SinkHelper : _IScannerEvents {
        
        /// <summary>
        /// Set only by add_SymbolFound. It stays null in sinks created for ScriptError handlers, so
        /// a SymbolFound call on those sinks does nothing.
        /// </summary>
        public _IScannerEvents_SymbolFoundEventHandler m_SymbolFoundDelegate;
        
        /// <summary>
        /// Set only by add_ScriptError. It stays null in sinks registered for SymbolFound, which
        /// lets remove_ScriptError skip them.
        /// </summary>
        public _IScannerEvents_ScriptErrorEventHandler m_ScriptErrorDelegate;
        
        /// <summary>
        /// Holds the cookie that IConnectionPoint.Advise returned for this sink. The remove methods
        /// pass it back to Unadvise, so it must not change after registration.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// The COM source calls this for each symbol event. The null check makes it a no-op on
        /// sinks registered for the other event, and on a sink whose delegate has not been stored
        /// yet, because the provider assigns the delegate only after Advise returns.
        /// </summary>
        public void SymbolFound(string symbol) {
            if ((m_SymbolFoundDelegate != null)) {
                m_SymbolFoundDelegate(symbol);
            }
        }
        
        /// <summary>
        /// Passes symbol and message to the script-error handler unchanged, but only if this sink
        /// was registered for that event.
        /// </summary>
        public void ScriptError(string symbol, string message) {
            if ((m_ScriptErrorDelegate != null)) {
                m_ScriptErrorDelegate(symbol, message);
            }
        }
        
        /// <summary>
        /// Internal, so only the providers in this assembly create sinks. A cookie of 0 and null
        /// delegates mark a sink that has not been advised yet.
        /// </summary>
        internal _IScannerEvents_SinkHelper() {
            m_dwCookie = 0;
            m_SymbolFoundDelegate = null;
            m_ScriptErrorDelegate = null;
        }
    }
    
    internal sealed partial class _IScannerEvents_EventProvider : _IScannerEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Holds the cast result of the constructor argument. Every connection-point lookup goes
        /// through it.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds the live sinks for both SymbolFound and ScriptError handlers, in registration
        /// order. It is null before the first add and after the last remove; while it is null, the
        /// remove methods return at once.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null until Init succeeds. The add methods test it to decide whether lazy setup is
        /// needed.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Finds the connection point for the event interface whose ID is built from the 16 bytes
        /// below, then starts an empty sink list. Only the add methods call it, and they do so
        /// while holding the lock.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tp = null;
            System.Guid tmp;
            // The Guid(byte[]) constructor needs exactly 16 bytes. These bytes are specific to
            // this provider and are not shared with the other providers.
            tmp = new System.Guid(new byte[] {
                        39,
                        80,
                        243,
                        186,
                        213,
                        45,
                        207,
                        76,
                        130,
                        206,
                        91,
                        83,
                        136,
                        215,
                        67,
                        65});
            // If the container rejects this interface ID, the failure surfaces as an exception
            // here. m_ConnectionPoint then stays null, so the next add retries Init.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out tp);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tp));
            // A fresh list is created on each Init. Init runs only when the connection point is
            // null: on first use, or after the last handler was removed.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Registers a new sink on every call. Adding the same delegate twice gives two sinks, two
        /// cookies and two invocations per event, and each later remove takes out only one of them.
        /// </summary>
        public void add_SymbolFound(_IScannerEvents_SymbolFoundEventHandler EventHandler_Renamed) {
            // Locks on the provider instance, so add and remove calls for both event kinds are
            // serialized against each other.
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IScannerEvents_SinkHelper EventSink_Renamed;
                EventSink_Renamed = new _IScannerEvents_SinkHelper();
                int Cookie_Renamed = ((int)(0));
                // Advise hands the sink to the COM source and returns its cookie. If Advise
                // throws, the sink is never given its delegate and is never added to the list.
                m_ConnectionPoint.Advise(EventSink_Renamed, out Cookie_Renamed);
                EventSink_Renamed.m_dwCookie = Cookie_Renamed;
                // The delegate is assigned after Advise. An event fired during Advise therefore
                // reaches a sink with a null delegate and is dropped by the sink's null check.
                EventSink_Renamed.m_SymbolFoundDelegate = EventHandler_Renamed;
                m_aEventSinkHelpers.Add(EventSink_Renamed);
            }
        }
        
        /// <summary>
        /// Finds the first sink whose SymbolFound delegate is equal, by Delegate.Equals, to the
        /// given handler. Sinks made for ScriptError have a null SymbolFound delegate and are
        /// passed over. If no sink matches, nothing changes.
        /// </summary>
        public void remove_SymbolFound(_IScannerEvents_SymbolFoundEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_aEventSinkHelpers != null)) {
                    int Count_Renamed;
                    // The count is read before any removal. Because the loop breaks right after
                    // RemoveAt, this stale count never indexes past the shortened list.
                    Count_Renamed = m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < Count_Renamed); index = (index + 1)) {
                        _IScannerEvents_SinkHelper EventSink_Renamed;
                        EventSink_Renamed = ((_IScannerEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((EventSink_Renamed.m_SymbolFoundDelegate != null) 
                                    && ((EventSink_Renamed.m_SymbolFoundDelegate.Equals(((System.Delegate)(EventHandler_Renamed))) == true)))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(EventSink_Renamed.m_dwCookie);
                            // Count_Renamed is the size before removal, so 1 means the list is now
                            // empty. Example: with two handlers, the first remove sees 2 and keeps
                            // the connection point; the second sees 1, releases it and nulls both
                            // fields, so the next add runs Init again.
                            if ((Count_Renamed == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Works like add_SymbolFound but stores the handler in the script-error slot. Both event
        /// kinds share one connection point and one sink list, because every sink implements the
        /// whole event interface.
        /// </summary>
        public void add_ScriptError(_IScannerEvents_ScriptErrorEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IScannerEvents_SinkHelper EventSink_Renamed;
                EventSink_Renamed = new _IScannerEvents_SinkHelper();
                int Cookie_Renamed = ((int)(0));
                m_ConnectionPoint.Advise(EventSink_Renamed, out Cookie_Renamed);
                EventSink_Renamed.m_dwCookie = Cookie_Renamed;
                EventSink_Renamed.m_ScriptErrorDelegate = EventHandler_Renamed;
                m_aEventSinkHelpers.Add(EventSink_Renamed);
            }
        }
        
        /// <summary>
        /// Matches on the script-error delegate. The connection point is released only when the
        /// shared list is empty, so removing every ScriptError handler keeps it alive while any
        /// SymbolFound handler remains.
        /// </summary>
        public void remove_ScriptError(_IScannerEvents_ScriptErrorEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_aEventSinkHelpers != null)) {
                    int Count_Renamed;
                    Count_Renamed = m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < Count_Renamed); index = (index + 1)) {
                        _IScannerEvents_SinkHelper EventSink_Renamed;
                        EventSink_Renamed = ((_IScannerEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((EventSink_Renamed.m_ScriptErrorDelegate != null) 
                                    && ((EventSink_Renamed.m_ScriptErrorDelegate.Equals(((System.Delegate)(EventHandler_Renamed))) == true)))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(EventSink_Renamed.m_dwCookie);
                            if ((Count_Renamed == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// The cast throws InvalidCastException if the object does not implement
        /// IConnectionPointContainer. No COM call is made until a handler is added.
        /// </summary>
        public _IScannerEvents_EventProvider(object container) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Uses reflection to invoke the non-public instance method named Finalize that this type
        /// resolves. It then calls GC.SuppressFinalize so the garbage collector does not run the
        /// finalizer again later.
        /// </summary>
        public void Dispose() {
            GetType().GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// Does the same job as the scanner sink, but for the alert event interface. Alert handlers
    /// receive a symbol and an alert name.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IAlertEvents_SinkHelper : _IAlertEvents {
        
        /// <summary>
        /// Set only by add_Alert. It is null in sinks registered for ScriptError.
        /// </summary>
        public _IAlertEvents_AlertEventHandler m_AlertDelegate;
        
        /// <summary>
        /// Set only by add_ScriptError on the alert provider. Its handler receives the symbol, the
        /// alert name and the message.
        /// </summary>
        public _IAlertEvents_ScriptErrorEventHandler m_ScriptErrorDelegate;
        
        /// <summary>
        /// Holds the Advise cookie for this sink, which remove_Alert and remove_ScriptError later
        /// pass to Unadvise.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Forwards both strings to the alert handler. It does nothing on sinks registered for
        /// script errors.
        /// </summary>
        public void Alert(string symbol, string alertName) {
            if ((m_AlertDelegate != null)) {
                m_AlertDelegate(symbol, alertName);
            }
        }
        
        /// <summary>
        /// Forwards all three strings in their original order.
        /// </summary>
        public void ScriptError(string symbol, string alertName, string message) {
            if ((m_ScriptErrorDelegate != null)) {
                m_ScriptErrorDelegate(symbol, alertName, message);
            }
        }
        
        /// <summary>
        /// Starts in the same unadvised state as the scanner sink: cookie 0 and no delegates.
        /// </summary>
        internal _IAlertEvents_SinkHelper() {
            m_dwCookie = 0;
            m_AlertDelegate = null;
            m_ScriptErrorDelegate = null;
        }
    }
    
    internal sealed partial class _IAlertEvents_EventProvider : _IAlertEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Cast from the constructor argument. Only Init uses it.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds sinks for both Alert and ScriptError handlers. It is null whenever no handler of
        /// either kind is registered.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null until the first add, and again after the last remove.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Uses a different interface ID from the scanner provider, so each provider attaches to
        /// its own connection point on the container.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tp = null;
            System.Guid tmp;
            tmp = new System.Guid(new byte[] {
                        166,
                        109,
                        174,
                        142,
                        223,
                        94,
                        1,
                        75,
                        146,
                        246,
                        0,
                        212,
                        245,
                        110,
                        145,
                        208});
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out tp);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tp));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Creates and advises one sink per call, under the provider lock. Init runs first if no
        /// connection point is held.
        /// </summary>
        public void add_Alert(_IAlertEvents_AlertEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IAlertEvents_SinkHelper EventSink_Renamed;
                EventSink_Renamed = new _IAlertEvents_SinkHelper();
                int Cookie_Renamed = ((int)(0));
                m_ConnectionPoint.Advise(EventSink_Renamed, out Cookie_Renamed);
                EventSink_Renamed.m_dwCookie = Cookie_Renamed;
                // Set after Advise, just like the scanner provider. An event fired in between is
                // dropped by the sink's null check.
                EventSink_Renamed.m_AlertDelegate = EventHandler_Renamed;
                m_aEventSinkHelpers.Add(EventSink_Renamed);
            }
        }
        
        /// <summary>
        /// Removes the first sink whose Alert delegate is equal to the handler and unadvises it by
        /// its cookie. ScriptError sinks are skipped because their Alert delegate is null.
        /// </summary>
        public void remove_Alert(_IAlertEvents_AlertEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_aEventSinkHelpers != null)) {
                    int Count_Renamed;
                    Count_Renamed = m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < Count_Renamed); index = (index + 1)) {
                        _IAlertEvents_SinkHelper EventSink_Renamed;
                        EventSink_Renamed = ((_IAlertEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((EventSink_Renamed.m_AlertDelegate != null) 
                                    && ((EventSink_Renamed.m_AlertDelegate.Equals(((System.Delegate)(EventHandler_Renamed))) == true)))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(EventSink_Renamed.m_dwCookie);
                            // The pre-removal count of 1 means the last sink of either kind is
                            // gone. The connection point is released and both fields are nulled,
                            // so a later add starts from Init.
                            if ((Count_Renamed == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Shares the alert provider's connection point and list with add_Alert. Only the delegate
        /// slot differs.
        /// </summary>
        public void add_ScriptError(_IAlertEvents_ScriptErrorEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IAlertEvents_SinkHelper EventSink_Renamed;
                EventSink_Renamed = new _IAlertEvents_SinkHelper();
                int Cookie_Renamed = ((int)(0));
                m_ConnectionPoint.Advise(EventSink_Renamed, out Cookie_Renamed);
                EventSink_Renamed.m_dwCookie = Cookie_Renamed;
                EventSink_Renamed.m_ScriptErrorDelegate = EventHandler_Renamed;
                m_aEventSinkHelpers.Add(EventSink_Renamed);
            }
        }
        
        /// <summary>
        /// Matches on the script-error delegate. If Alert handlers remain, the list is not empty,
        /// so the connection point is kept.
        /// </summary>
        public void remove_ScriptError(_IAlertEvents_ScriptErrorEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_aEventSinkHelpers != null)) {
                    int Count_Renamed;
                    Count_Renamed = m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < Count_Renamed); index = (index + 1)) {
                        _IAlertEvents_SinkHelper EventSink_Renamed;
                        EventSink_Renamed = ((_IAlertEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((EventSink_Renamed.m_ScriptErrorDelegate != null) 
                                    && ((EventSink_Renamed.m_ScriptErrorDelegate.Equals(((System.Delegate)(EventHandler_Renamed))) == true)))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(EventSink_Renamed.m_dwCookie);
                            if ((Count_Renamed == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Fails with InvalidCastException if the object is not a connection-point container.
        /// Nothing else happens until the first add.
        /// </summary>
        public _IAlertEvents_EventProvider(object container) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Invokes the resolved non-public Finalize by reflection, then suppresses later
        /// finalization by the garbage collector.
        /// </summary>
        public void Dispose() {
            GetType().GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// This sink implements an event interface with a single method, so it has one delegate field
    /// and every sink in the backtest provider is a script-error sink.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IBacktestEvents_SinkHelper : _IBacktestEvents {
        
        /// <summary>
        /// Assigned by add_ScriptError after Advise, and null until then.
        /// </summary>
        public _IBacktestEvents_ScriptErrorEventHandler m_ScriptErrorDelegate;
        
        /// <summary>
        /// Holds the Advise cookie that remove_ScriptError passes to Unadvise.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Forwards the message only once the delegate is set.
        /// </summary>
        public void ScriptError(string message) {
            if ((m_ScriptErrorDelegate != null)) {
                m_ScriptErrorDelegate(message);
            }
        }
        
        /// <summary>
        /// Starts unadvised, with cookie 0 and no delegate.
        /// </summary>
        internal _IBacktestEvents_SinkHelper() {
            m_dwCookie = 0;
            m_ScriptErrorDelegate = null;
        }
    }
    
    internal sealed partial class _IBacktestEvents_EventProvider : _IBacktestEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Cast from the constructor argument. Init uses it once per setup cycle.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Contains only ScriptError sinks. It empties exactly when the last ScriptError handler is
        /// removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the backtest event interface's connection point by its own 16-byte ID and
        /// starts an empty sink list.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tp = null;
            System.Guid tmp;
            tmp = new System.Guid(new byte[] {
                        87,
                        254,
                        225,
                        72,
                        122,
                        22,
                        241,
                        75,
                        168,
                        127,
                        28,
                        223,
                        117,
                        159,
                        168,
                        185});
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out tp);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tp));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Each call advises one new sink. Duplicate handlers therefore fire once per registration.
        /// </summary>
        public void add_ScriptError(_IBacktestEvents_ScriptErrorEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IBacktestEvents_SinkHelper EventSink_Renamed;
                EventSink_Renamed = new _IBacktestEvents_SinkHelper();
                int Cookie_Renamed = ((int)(0));
                m_ConnectionPoint.Advise(EventSink_Renamed, out Cookie_Renamed);
                EventSink_Renamed.m_dwCookie = Cookie_Renamed;
                EventSink_Renamed.m_ScriptErrorDelegate = EventHandler_Renamed;
                m_aEventSinkHelpers.Add(EventSink_Renamed);
            }
        }
        
        /// <summary>
        /// Removes the first sink whose delegate is equal to the handler. With a single event kind,
        /// a pre-removal count of 1 always means the last handler is leaving.
        /// </summary>
        public void remove_ScriptError(_IBacktestEvents_ScriptErrorEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_aEventSinkHelpers != null)) {
                    int Count_Renamed;
                    Count_Renamed = m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < Count_Renamed); index = (index + 1)) {
                        _IBacktestEvents_SinkHelper EventSink_Renamed;
                        EventSink_Renamed = ((_IBacktestEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((EventSink_Renamed.m_ScriptErrorDelegate != null) 
                                    && ((EventSink_Renamed.m_ScriptErrorDelegate.Equals(((System.Delegate)(EventHandler_Renamed))) == true)))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(EventSink_Renamed.m_dwCookie);
                            // Releasing here and nulling both fields makes the next
                            // add_ScriptError run Init again rather than reuse a released
                            // connection point.
                            if ((Count_Renamed == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// The cast is the only work done here. Connection-point setup waits for the first handler.
        /// </summary>
        public _IBacktestEvents_EventProvider(object container) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Runs the resolved non-public Finalize through reflection, then suppresses later
        /// finalization.
        /// </summary>
        public void Dispose() {
            GetType().GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// Sink for the script-output event interface. Like the backtest sink, it carries only a
    /// message-based script-error callback.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IScriptOutputEvents_SinkHelper : _IScriptOutputEvents {
        
        /// <summary>
        /// Set by add_ScriptError after Advise returns.
        /// </summary>
        public _IScriptOutputEvents_ScriptErrorEventHandler m_ScriptErrorDelegate;
        
        /// <summary>
        /// Holds the cookie used by remove_ScriptError to unadvise this sink.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Passes the message through if a handler is present.
        /// </summary>
        public void ScriptError(string message) {
            if ((m_ScriptErrorDelegate != null)) {
                m_ScriptErrorDelegate(message);
            }
        }
        
        /// <summary>
        /// Starts with cookie 0 and no delegate.
        /// </summary>
        internal _IScriptOutputEvents_SinkHelper() {
            m_dwCookie = 0;
            m_ScriptErrorDelegate = null;
        }
    }
    
    internal sealed partial class _IScriptOutputEvents_EventProvider : _IScriptOutputEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Cast from the constructor argument.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds only ScriptError sinks, and is null when none are registered.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Same lazy setup as the other providers, with this interface's own ID.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tp = null;
            System.Guid tmp;
            tmp = new System.Guid(new byte[] {
                        79,
                        94,
                        244,
                        149,
                        136,
                        5,
                        187,
                        69,
                        167,
                        186,
                        56,
                        233,
                        206,
                        255,
                        191,
                        219});
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out tp);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tp));
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Adds one sink per call under the lock, creating the connection point on first use.
        /// </summary>
        public void add_ScriptError(_IScriptOutputEvents_ScriptErrorEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IScriptOutputEvents_SinkHelper EventSink_Renamed;
                EventSink_Renamed = new _IScriptOutputEvents_SinkHelper();
                int Cookie_Renamed = ((int)(0));
                m_ConnectionPoint.Advise(EventSink_Renamed, out Cookie_Renamed);
                EventSink_Renamed.m_dwCookie = Cookie_Renamed;
                EventSink_Renamed.m_ScriptErrorDelegate = EventHandler_Renamed;
                m_aEventSinkHelpers.Add(EventSink_Renamed);
            }
        }
        
        /// <summary>
        /// Removes and unadvises the first sink with an equal delegate. An unregistered handler
        /// leaves the state unchanged.
        /// </summary>
        public void remove_ScriptError(_IScriptOutputEvents_ScriptErrorEventHandler EventHandler_Renamed) {
            lock (this) {
                if ((m_aEventSinkHelpers != null)) {
                    int Count_Renamed;
                    Count_Renamed = m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < Count_Renamed); index = (index + 1)) {
                        _IScriptOutputEvents_SinkHelper EventSink_Renamed;
                        EventSink_Renamed = ((_IScriptOutputEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((EventSink_Renamed.m_ScriptErrorDelegate != null) 
                                    && ((EventSink_Renamed.m_ScriptErrorDelegate.Equals(((System.Delegate)(EventHandler_Renamed))) == true)))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(EventSink_Renamed.m_dwCookie);
                            // A pre-removal count of 1 means no handlers remain, so the connection
                            // point is released and the provider returns to its initial state.
                            if ((Count_Renamed == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Only casts the container. Connection-point work is deferred to the first add.
        /// </summary>
        public _IScriptOutputEvents_EventProvider(object container) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Invokes the resolved non-public Finalize by reflection, then suppresses later
        /// finalization.
        /// </summary>
        public void Dispose() {
            GetType().GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// ComImport with FCanCreate lets new AlertClass() create the COM object registered under this
    /// Guid. ComSourceInterfaces names _IAlertEvents as the event source; its string ends with two
    /// null characters, which terminate the interface list. The class implements
    /// _IAlertEvents_Event, the interface the alert provider above implements.
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("TradeScriptLib._IAlertEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("83392496-8720-4F6B-B906-984B587FDF74")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class AlertClass : IAlert, Alert, _IAlertEvents_Event {
        
        /// <summary>
        /// InternalCall with extern means the runtime supplies the body and forwards the call to
        /// the COM object. Volume is a 32-bit int, so no value above 2,147,483,647 can be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern  void AppendRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        /// <summary>
        /// Has the same arguments as AppendRecord under its own DispId. The bool comes straight
        /// from the COM method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern  bool EditRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        /// <summary>
        /// The five outputs are passed by reference, so C# requires the caller to assign them
        /// before the call. The record is chosen by its Julian date value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern  bool GetRecordByJDate([In] double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        /// <summary>
        /// Works like GetRecordByJDate but selects the record by position, and also returns its
        /// Julian date through JDate.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern  bool GetRecordByIndex([In] int Index, [In] ref double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern  void ClearRecords();
        
        /// <summary>
        /// The DispIds jump from 5 to 9 here; the IDs follow the COM type and are not contiguous.
        /// All seven parts are ints, down to milliseconds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern  double ToJulianDate([In] int nYear, [In] int nMonth, [In] int nDay, [In] int nHour, [In] int nMinute, [In] int nSecond, [In] int nMillisecond);
        
        /// <summary>
        /// The returned BSTR is converted to a managed string by the marshaller.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern  string FromJulianDate([In] double JDate);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern  double GetJDate([In] int Index);
        
        /// <summary>
        /// The script text is marshaled as a BSTR, and the bool result is returned as the COM
        /// method gives it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern  bool Evaluate([In] [MarshalAs(UnmanagedType.BStr)] string EvaluateScript);
        
        /// <summary>
        /// Has the same parameters as AppendRecord but is a separate COM member with DispId 16.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern  void AppendHistoryRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
    }
    
    /// <summary>
    /// A creatable COM class that uses _IBacktestEvents as its event source, matching the backtest
    /// provider above. Its record methods mirror AlertClass, but some DispIds differ.
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("TradeScriptLib._IBacktestEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("DDAF2F33-6E54-4161-AFCD-15058E0AA338")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class BacktestClass : IBacktest, Backtest, _IBacktestEvents_Event {
        
        /// <summary>
        /// The runtime forwards the call to the COM object. Volume is limited to the int range here
        /// as well.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern  void AppendRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern  bool EditRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        /// <summary>
        /// The caller must initialize the by-reference arguments before the call, as C# requires.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern  bool GetRecordByJDate([In] double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern  bool GetRecordByIndex([In] int Index, [In] ref double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern  void ClearRecords();
        
        /// <summary>
        /// Here ToJulianDate is DispId 7, not 9 as in AlertClass, so dispatch IDs must not be
        /// copied between the two classes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern  double ToJulianDate([In] int nYear, [In] int nMonth, [In] int nDay, [In] int nHour, [In] int nMinute, [In] int nSecond, [In] int nMillisecond);
        
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern  string FromJulianDate([In] double JDate);
        
        /// <summary>
        /// Takes four script strings and a slippage percentage. Every string crosses as a BSTR, and
        /// the result comes back as a managed string.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern  string Backtest([In] [MarshalAs(UnmanagedType.BStr)] string BuyScript, [In] [MarshalAs(UnmanagedType.BStr)] string SellScript, [In] [MarshalAs(UnmanagedType.BStr)] string ExitLongScript, [In] [MarshalAs(UnmanagedType.BStr)] string ExitShortScript, [In] double SlipPct);
    }
}
