/*
 * Declares managed COM interop types for a library that stores price bars and runs scripts over
 * them. Each bar is an open, high, low and close price plus a volume, keyed by a double Julian
 * date. The interfaces fix each member's vtable slot and dispatch ID. The ComImport classes are
 * creatable coclasses: `new ScannerClass()` creates the registered COM object through the class
 * GUID. The runtime then forwards each extern InternalCall member to that object, so no managed
 * code runs inside these methods. The "\0\0" in ComSourceInterfaces ends the null-separated list
 * of event source interfaces, as that attribute's format requires.
 */
namespace TradeScriptLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;

    [Guid("93FD1A72-C3AC-41B0-AAD7-D34C8083EED6")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("TradeScriptLib._IScannerEvents\0\0")]
    [ComImport]
    public partial class ScannerClass : IScanner, Scanner, _IScannerEvents_Event 
    {
        /// <summary>
        /// Only the scanner's AppendRecord takes a Symbol; the alert, backtest and script-output
        /// versions take just the six bar fields. Symbol crosses as a BSTR, and Volume is a 32-bit
        /// int, so volumes above 2,147,483,647 cannot be passed.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AppendRecord([In] [MarshalAs(UnmanagedType.BStr)] string Symbol, [In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        /// <summary>
        /// Finds the bar by JDate rather than by index. The bool comes straight from the COM
        /// object, so a false result is the only managed sign that the edit did not apply.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool EditRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        /// <summary>
        /// The price and volume arguments are ref, so the COM side gets pointers to the caller's
        /// variables. C# requires each one to be assigned before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern bool GetRecordByJDate([In] double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        /// <summary>
        /// Unlike GetRecordByJDate, this also hands back the bar's JDate through a ref, since here
        /// the key is the position Index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern bool GetRecordByIndex([In] int Index, [In] ref double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        /// <summary>
        /// Takes and returns nothing, so callers get no count or status back from it.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ClearRecords();
        
        /// <summary>
        /// Dispatch ID 9 here and in IScanner and IAlert, but 7 in IBacktest and IScriptOutput. IDs
        /// belong to each interface and must not be copied across. All seven date and time parts,
        /// down to milliseconds, come back as one double.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double ToJulianDate([In] int nYear, [In] int nMonth, [In] int nDay, [In] int nHour, [In] int nMinute, [In] int nSecond, [In] int nMillisecond);
        
        /// <summary>
        /// The returned BSTR is converted to a managed string by the marshaler. Its text format is
        /// set entirely by the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(10)]
        public virtual extern string FromJulianDate([In] double JDate);
        
        /// <summary>
        /// Dispatch IDs jump from 10 to 13 here. Late-bound callers use these exact numbers, so
        /// they must match the type library rather than be renumbered to close the gap.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double GetJDate([In] int Index);
        
        /// <summary>
        /// Sends the whole script text as one BSTR and gets back only a bool.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Evaluate([In] [MarshalAs(UnmanagedType.BStr)] string EvaluateScript);
    }
    
    /// <summary>
    /// Dual interface: early-bound calls use vtable slots in declaration order, and late-bound
    /// calls use the DispIds. Reordering members breaks the first path, and changing an ID breaks
    /// the second. ScannerClass repeats every member with the same IDs.
    /// </summary>
    [Guid("B36744FF-29DA-4D1A-8EC5-FA28709150A9")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface IScanner
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AppendRecord([In] [MarshalAs(UnmanagedType.BStr)] string Symbol, [In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool EditRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        bool GetRecordByJDate([In] double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GetRecordByIndex([In] int Index, [In] ref double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void ClearRecords();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        double ToJulianDate([In] int nYear, [In] int nMonth, [In] int nDay, [In] int nHour, [In] int nMinute, [In] int nSecond, [In] int nMillisecond);
        
        [DispId(10)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string FromJulianDate([In] double JDate);
        
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetJDate([In] int Index);
        
        /// <summary>
        /// Evaluate is ID 14 here, while IAlert gives 14 to GetJDate and moves Evaluate to 15.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Evaluate([In] [MarshalAs(UnmanagedType.BStr)] string EvaluateScript);
    }
    
    /// <summary>
    /// Same record and date members as IScanner, except that AppendRecord has no Symbol. The IDs
    /// shift from GetJDate onward, and AppendHistoryRecord is added at the end.
    /// </summary>
    [Guid("7E2BD722-EBC5-481B-B690-01215E0B0348")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface IAlert
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AppendRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool EditRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GetRecordByJDate([In] double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GetRecordByIndex([In] int Index, [In] ref double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ClearRecords();
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double ToJulianDate([In] int nYear, [In] int nMonth, [In] int nDay, [In] int nHour, [In] int nMinute, [In] int nSecond, [In] int nMillisecond);
        
        [DispId(10)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string FromJulianDate([In] double JDate);
        
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetJDate([In] int Index);
        
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Evaluate([In] [MarshalAs(UnmanagedType.BStr)] string EvaluateScript);
        
        /// <summary>
        /// Takes the same six bar fields as AppendRecord under its own ID 16. The declaration alone
        /// does not show how the COM object treats these records differently.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AppendHistoryRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
    }
    
    /// <summary>
    /// Has no GetJDate or Evaluate, so ToJulianDate and FromJulianDate sit at IDs 7 and 8, and
    /// Backtest takes ID 9.
    /// </summary>
    [Guid("6310CAB4-5528-4533-9AA8-37BD763FE109")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface IBacktest
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AppendRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool EditRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GetRecordByJDate([In] double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GetRecordByIndex([In] int Index, [In] ref double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ClearRecords();
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double ToJulianDate([In] int nYear, [In] int nMonth, [In] int nDay, [In] int nHour, [In] int nMinute, [In] int nSecond, [In] int nMillisecond);
        
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string FromJulianDate([In] double JDate);
        
        /// <summary>
        /// Takes four separate scripts (buy, sell, exit long, exit short) plus SlipPct as a double.
        /// The whole result comes back as a single BSTR, so any structure in it must be parsed by
        /// the caller.
        /// </summary>
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string Backtest([In] [MarshalAs(UnmanagedType.BStr)] string BuyScript, [In] [MarshalAs(UnmanagedType.BStr)] string SellScript, [In] [MarshalAs(UnmanagedType.BStr)] string ExitLongScript, [In] [MarshalAs(UnmanagedType.BStr)] string ExitShortScript, [In] double SlipPct);
    }
    
    /// <summary>
    /// Uses the same ID layout as IBacktest (7, 8, 9), but ID 9 here is GetScriptOutput.
    /// ScriptOutputClass mirrors it member for member.
    /// </summary>
    [Guid("FD64E200-218C-4920-9CF4-E145AAFA718C")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface IScriptOutput
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AppendRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool EditRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GetRecordByJDate([In] double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GetRecordByIndex([In] int Index, [In] ref double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ClearRecords();
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double ToJulianDate([In] int nYear, [In] int nMonth, [In] int nDay, [In] int nHour, [In] int nMinute, [In] int nSecond, [In] int nMillisecond);
        
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string FromJulianDate([In] double JDate);
        
        /// <summary>
        /// Takes DefaultScript as a BSTR and returns a BSTR, so the output reaches managed code
        /// only as text.
        /// </summary>
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string GetScriptOutput([In] [MarshalAs(UnmanagedType.BStr)] string DefaultScript);
    }
    
    /// <summary>
    /// Single-member dual interface implemented by ValidateClass. Unlike the others, it has no
    /// record or date members, so no bars need to be loaded to call it.
    /// </summary>
    [Guid("A8F448D8-D8FB-4991-835E-D8F5BD97741B")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface IValidate
    {
        /// <summary>
        /// Returns a string rather than a bool. The result is text that the caller must read, not a
        /// pass or fail flag.
        /// </summary>
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string Validate([In] [MarshalAs(UnmanagedType.BStr)] string ValidateScript);
    }
    
    [Guid("5CA7CD37-4019-427C-A5BF-4A8C82DD9537")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("TradeScriptLib._IScriptOutputEvents\0\0")]
    [ComImport]
    public partial class ScriptOutputClass : IScriptOutput, ScriptOutput, _IScriptOutputEvents_Event
    {
        /// <summary>
        /// Handlers attach to ScriptOutputClass events through _IScriptOutputEvents_Event, which
        /// its ComSourceInterfaces attribute ties to _IScriptOutputEvents.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AppendRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool EditRecord([In] double JDate, [In] double OpenPrice, [In] double HighPrice, [In] double LowPrice, [In] double ClosePrice, [In] int Volume);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool GetRecordByJDate([In] double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool GetRecordByIndex([In] int Index, [In] ref double JDate, [In] ref double OpenPrice, [In] ref double HighPrice, [In] ref double LowPrice, [In] ref double ClosePrice, [In] ref int Volume);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ClearRecords();
        
        /// <summary>
        /// IDs 7 and 8 follow IScriptOutput, not the 9 and 10 used by ScannerClass.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double ToJulianDate([In] int nYear, [In] int nMonth, [In] int nDay, [In] int nHour, [In] int nMinute, [In] int nSecond, [In] int nMillisecond);
        
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string FromJulianDate([In] double JDate);
        
        /// <summary>
        /// Must keep ID 9 to match IScriptOutput.GetScriptOutput, or late-bound calls on the class
        /// would reach a different member.
        /// </summary>
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string GetScriptOutput([In] [MarshalAs(UnmanagedType.BStr)] string DefaultScript);
    }
    
    /// <summary>
    /// Creatable coclass with no ComSourceInterfaces attribute, so it raises no events, unlike
    /// ScannerClass and ScriptOutputClass.
    /// </summary>
    [Guid("92347C5B-95EB-4C71-8CB6-7F1AE45A2726")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    public class ValidateClass : IValidate, Validate
    {
        /// <summary>
        /// Shares DispId 1 with IValidate.Validate, which late-bound calls rely on.
        /// </summary>
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string Validate([In] [MarshalAs(UnmanagedType.BStr)] string ValidateScript);
    }
}
