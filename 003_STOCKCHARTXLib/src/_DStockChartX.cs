/*
 * Declares a managed interface for driving a chart control through late-bound COM calls. Every
 * member has no managed body: the runtime supplies the call, packs the arguments, and invokes the
 * control member whose number appears in the DispId attribute. Series are addressed by a name
 * string, and drawn objects by an object type plus a key string. Positions are given as panel
 * indexes, integer record indexes and double values, and some series methods take a double JDate
 * instead of a record. A get_ and set_ method that share one dispatch ID read and write a single
 * parameterized property of the control, and the setter takes the new value as its last argument.
 */
namespace STOCKCHARTXLib {
    using System.Runtime.InteropServices;
    using System;
    using System.Runtime.CompilerServices;
    using stdole;


    /// <summary>
    /// ComImport with this Guid binds the interface to the control's interface ID.
    /// InterfaceIsIDispatch routes every call through IDispatch::Invoke by the DispId numbers
    /// below, so those numbers, and not the method names or their order here, must match the
    /// control. FHidden and FDispatchable mirror the type-library flags that hide the interface
    /// from browsers and mark it as derived from IDispatch. IDs are written partly in decimal and
    /// partly in hex, so compare them as numbers when checking for clashes.
    /// </summary>
    [ComImport]
    [Guid("68A22D73-5C59-47A3-96A0-978E141AACA3")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DStockChartX {

        /// <summary>
        /// Sends series Name as a BSTR and JDate and Value as doubles to member 108. InsertValue
        /// (174) and AppendValueAsTick (0x7e) take exactly the same three arguments, so only the
        /// dispatch ID tells these calls apart.
        /// </summary>
        [DispId(108)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AppendValue([In][MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        /// <summary>
        /// Takes the same name, JDate and value triple as AppendValue. EditValueByRecord (0x8d)
        /// addresses the same series by an integer record instead of a JDate.
        /// </summary>
        [DispId(72)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EditValue([In][MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        /// <summary>
        /// ClearValues (73) and RemoveSeries (109) both take only a series name but are separate
        /// control members. ClearAllSeries (0x98) and RemoveAllSeries (85) are the no-argument
        /// members with matching names.
        /// </summary>
        [DispId(73)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ClearValues([In][MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Takes no arguments and returns void, so the caller gets no status value back from member
        /// 74.
        /// </summary>
        [DispId(74)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Update();
        [DispId(109)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveSeries([In][MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Records is a plain int count. ScrollRight, ZoomIn and ZoomOut share this one-integer
        /// shape under IDs 76 to 78.
        /// </summary>
        [DispId(75)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ScrollLeft(int Records);
        [DispId(76)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ScrollRight(int Records);
        [DispId(77)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ZoomIn(int Records);
        [DispId(78)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ZoomOut(int Records);
        /// <summary>
        /// Reads a double by series name and integer record. GetValueByJDate (80) reads the same
        /// series by a double JDate instead, and GetJDate (102) takes the same name-and-record pair
        /// but returns the JDate double.
        /// </summary>
        [DispId(79)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetValue([In][MarshalAs(UnmanagedType.BStr)] string Name, int Record);
        [DispId(80)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetValueByJDate([In][MarshalAs(UnmanagedType.BStr)] string Name, double JDate);
        /// <summary>
        /// Takes six ints in the order nYear, nMonth, nDay, nUHour, nUMinute, nUSecond and returns
        /// one double. Argument order matters because IDispatch passes them by position.
        /// </summary>
        [DispId(81)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double ToJulianDate(int nYear, int nMonth, int nDay, int nUHour, int nUMinute, int nUSecond);
        /// <summary>
        /// The return attribute makes the runtime turn the control's BSTR result into a managed
        /// string. It takes the single double that ToJulianDate produces and returns text, not
        /// separate fields.
        /// </summary>
        [DispId(82)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string FromJulianDate(double JulianDate);
        /// <summary>
        /// SeriesType is an enum, so it crosses as its underlying integer, and its member values
        /// must match the control's numbering. Panel is an int, and the result is an int chosen by
        /// the control.
        /// </summary>
        [DispId(110)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int AddSeries([In][MarshalAs(UnmanagedType.BStr)] string Name, STOCKCHARTXLib.SeriesType Type, int Panel);
        /// <summary>
        /// Returns an int. Every panel argument in this interface, such as in AddSeries,
        /// ReDrawYScale and SetYScale, is also an int.
        /// </summary>
        [DispId(83)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int AddChartPanel();
        [DispId(84)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ResetZoom();
        [DispId(85)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveAllSeries();
        [DispId(86)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ZoomUserDefined();
        /// <summary>
        /// The file name travels as a BSTR and the int result comes from the control. LoadFile (88)
        /// and the template pairs at 0x93 to 150 use this same one-string, int-result shape.
        /// Decimal 150 is 0x96, so those IDs run without a gap.
        /// </summary>
        [DispId(87)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SaveFile([In][MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(88)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int LoadFile([In][MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(89)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ClearDrawings();
        /// <summary>
        /// Series here is a name string, as in GetPanelBySeriesName, and Value is a double.
        /// </summary>
        [DispId(90)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShowLastTick([In][MarshalAs(UnmanagedType.BStr)] string Series, double Value);
        [DispId(91)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ReDrawYScale(int Panel);
        [DispId(92)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetPanelBySeriesName([In][MarshalAs(UnmanagedType.BStr)] string Series);
        [DispId(93)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PrintChart();
        [DispId(94)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveSymbolObject([In][MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Panel, Value and Record place the symbol, and SymbolType crosses as its integer value.
        /// Key and Text are both BSTRs, so swapping them compiles silently. Check the argument
        /// order against this signature.
        /// </summary>
        [DispId(95)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddSymbolObject(int Panel, double Value, int Record, STOCKCHARTXLib.SymbolType Type, [In][MarshalAs(UnmanagedType.BStr)] string Key, [In][MarshalAs(UnmanagedType.BStr)] string Text);
        /// <summary>
        /// Takes no panel, value or record, unlike AddSymbolObject, only the type, key and text.
        /// </summary>
        [DispId(96)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddUserSymbolObject(STOCKCHARTXLib.SymbolType Type, [In][MarshalAs(UnmanagedType.BStr)] string Key, [In][MarshalAs(UnmanagedType.BStr)] string Text);
        /// <summary>
        /// Color is an OLE_COLOR carried as a uint. ComAliasName records the stdole type name for
        /// the type library and does not change how the value is packed. Selectable, like every
        /// bool in this interface, is packed by IDispatch as a VARIANT_BOOL.
        /// </summary>
        [DispId(97)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddStaticText(int Panel, [In][MarshalAs(UnmanagedType.BStr)] string Text, [In][MarshalAs(UnmanagedType.BStr)] string Key, [In][ComAliasName("stdole.OLE_COLOR")] uint Color, bool Selectable, int X, int Y);
        [DispId(98)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddUserDefinedText([In][MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Takes the ObjectType enum and a key, so one call removes any kind of keyed object.
        /// </summary>
        [DispId(99)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveObject(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(100)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddUserTrendLine([In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(101)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SaveChartBitmap([In][MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(102)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetJDate([In][MarshalAs(UnmanagedType.BStr)] string Name, int Record);
        [DispId(103)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ForcePaint();
        /// <summary>
        /// Takes only a record int and returns an int, with no series or panel argument.
        /// </summary>
        [DispId(104)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetXPixel(int Record);
        /// <summary>
        /// Shares dispatch ID 0xb9, decimal 185, with set_PanelY1. The pair reads and writes one
        /// property indexed by Panel, and the setter's extra p1 is the new value.
        /// </summary>
        [DispId(0xb9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int get_PanelY1(int Panel);
        [DispId(0xb9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_PanelY1(int Panel, int p1);
        /// <summary>
        /// 0xba is decimal 186. The same getter and setter scheme as PanelY1 applies, with p1 as
        /// the new value.
        /// </summary>
        [DispId(0xba)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int get_PanelY2(int Panel);
        [DispId(0xba)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_PanelY2(int Panel, int p1);
        /// <summary>
        /// The return is an OLE_COLOR carried as a uint. The property is indexed by both the
        /// ObjectType enum and the key, and the setter's p2 is the new color.
        /// </summary>
        [DispId(0xbb)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_ObjectColor(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xbb)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectColor(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, [In][ComAliasName("stdole.OLE_COLOR")] uint p2);
        /// <summary>
        /// The getter and setter for 0xbc share the type and key index. The bool crosses as a
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(0xbc)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ObjectSelectable(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xbc)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectSelectable(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        /// <summary>
        /// 0xbd is decimal 189, and the style property below uses decimal 190, which is 0xbe, so
        /// the two IDs are adjacent despite the mixed notation.
        /// </summary>
        [DispId(0xbd)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        STOCKCHARTXLib.SeriesType get_SeriesType([In][MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xbd)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_SeriesType([In][MarshalAs(UnmanagedType.BStr)] string Name, STOCKCHARTXLib.SeriesType p1);
        /// <summary>
        /// SeriesStyle is a plain int indexed by series name, while SeriesType above uses the
        /// SeriesType enum.
        /// </summary>
        [DispId(190)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int get_SeriesStyle([In][MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(190)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_SeriesStyle([In][MarshalAs(UnmanagedType.BStr)] string Name, int p1);
        /// <summary>
        /// The second argument is named Name here and in ObjectWeight and ObjectStyle, but Key in
        /// ObjectColor and ObjectSelectable. In every case it is a BSTR in the same position.
        /// </summary>
        [DispId(0xbf)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ObjectText(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xbf)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectText(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Name, [In][MarshalAs(UnmanagedType.BStr)] string p2);
        /// <summary>
        /// Weight and style are plain ints indexed by the ObjectType enum and a name string. The
        /// setters take the new value as p2.
        /// </summary>
        [DispId(0xc0)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int get_ObjectWeight(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xc0)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectWeight(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Name, int p2);
        [DispId(0xc1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int get_ObjectStyle(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xc1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectStyle(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Name, int p2);
        /// <summary>
        /// Indexed by a series name string. The setter's bool p1 is the new value.
        /// </summary>
        [DispId(0xc2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ShareScale([In][MarshalAs(UnmanagedType.BStr)] string Series);
        [DispId(0xc2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ShareScale([In][MarshalAs(UnmanagedType.BStr)] string Series, bool p1);
        /// <summary>
        /// Takes only a double, with no panel or series argument. GetYValueByPixel (130) takes an
        /// int pixel and returns a double.
        /// </summary>
        [DispId(105)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetYPixel(double Value);
        /// <summary>
        /// Arguments are ordered Record then Name, the reverse of GetValue's Name then Record. The
        /// color here is a signed int, not the uint OLE_COLOR used by ObjectColor, so moving a
        /// value between them needs an explicit cast in C#.
        /// </summary>
        [DispId(0xc4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int get_BarColor(int Record, [In][MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xc4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_BarColor(int Record, [In][MarshalAs(UnmanagedType.BStr)] string Name, int p2);
        /// <summary>
        /// Each end is given as value then record. SetObjectPosition (0x81) and AddLineStudy (0xab)
        /// give their endpoints as record then value, so the two layouts are easy to mix up.
        /// </summary>
        [DispId(106)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrawTrendLine(int Panel, double LeftValue, int LeftRecord, double RightValue, int RightRecord, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Returns a bool from the control. The IndProp accessors and ShowIndicatorDialog also take
        /// a Key string.
        /// </summary>
        [DispId(107)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool AddIndicatorSeries(STOCKCHARTXLib.Indicator IndicatorType, [In][MarshalAs(UnmanagedType.BStr)] string Key, int Panel, bool UserParams);
        /// <summary>
        /// An indicator parameter is addressed by Key and a short ParamNum. Three property pairs,
        /// 0xc5 for strings, 0xc6 for doubles and 0xc7 for shorts, accept the same Key and
        /// ParamNum, and each setter takes the new value as p2.
        /// </summary>
        [DispId(0xc5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_IndPropStr([In][MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(0xc5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_IndPropStr([In][MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, [In][MarshalAs(UnmanagedType.BStr)] string p2);
        [DispId(0xc6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double get_IndPropDbl([In][MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(0xc6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_IndPropDbl([In][MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, double p2);
        /// <summary>
        /// Values through this pair are 16-bit shorts, so the range is -32768 to 32767. A larger
        /// int must be checked before it is narrowed.
        /// </summary>
        [DispId(0xc7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short get_IndPropInt([In][MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(0xc7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_IndPropInt([In][MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, short p2);
        /// <summary>
        /// The file name is a BSTR and helpTopic is an int, both marked [In].
        /// </summary>
        [DispId(111)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShowHelp([In][MarshalAs(UnmanagedType.BStr)] string chmFileName, [In] int helpTopic);
        /// <summary>
        /// 0x70 is decimal 112, so this ID sits between ShowHelp (111) and AddHorizontalLine (113).
        /// </summary>
        [DispId(0x70)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ShowIndicatorDialog([In][MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Horizontal lines carry no key. Both AddHorizontalLine and RemoveHorizontalLine (114) are
        /// addressed only by an int Panel and a double Value.
        /// </summary>
        [DispId(113)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddHorizontalLine(int Panel, double Value);
        [DispId(114)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveHorizontalLine(int Panel, double Value);
        /// <summary>
        /// Indexed by a single int. DispId 200 is 0xc8, and the setter's p1 is the new double.
        /// </summary>
        [DispId(200)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double get_PriceStyleParam([In] int Index);
        [DispId(200)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_PriceStyleParam([In] int Index, double p1);
        /// <summary>
        /// Returns void, so nothing enumerated comes back through this call's result. The same is
        /// true of EnumPriceStyles (118) and EnumSeries (0x8b).
        /// </summary>
        [DispId(115)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EnumIndicators();
        /// <summary>
        /// Max comes before Min in the argument list, so passing them in min-max order reverses the
        /// range given to the control. ResetYScale (117) takes only the panel.
        /// </summary>
        [DispId(116)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetYScale(int Panel, double Max, double Min);
        [DispId(117)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ResetYScale(int Panel);
        [DispId(118)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EnumPriceStyles();
        /// <summary>
        /// 0x77 is decimal 119. GetMaxValue and GetMinValue (0x79) take a series name, while
        /// GetMaxY and GetMinY (0xa4, 0xa5) take a panel int, and GetVisibleMaxValue and
        /// GetVisibleMinValue (0x9d, 0x9e) take a series name.
        /// </summary>
        [DispId(0x77)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetMaxValue([In][MarshalAs(UnmanagedType.BStr)] string Series);
        /// <summary>
        /// Has the same placement arguments as AddSymbolObject, but a FileName BSTR replaces the
        /// SymbolType, so three strings follow in the order FileName, Key, Text.
        /// </summary>
        [DispId(0x78)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddSymbolObjectFromFile(int Panel, double Value, int Record, [In][MarshalAs(UnmanagedType.BStr)] string FileName, [In][MarshalAs(UnmanagedType.BStr)] string Key, [In][MarshalAs(UnmanagedType.BStr)] string Text);
        [DispId(0x79)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetMinValue([In][MarshalAs(UnmanagedType.BStr)] string Series);
        /// <summary>
        /// The four getters from 0x7a to 0x7d read a start or end record or value for a typed,
        /// keyed object. SetObjectPosition (0x81) sends all four at once.
        /// </summary>
        [DispId(0x7a)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetObjectStartRecord(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x7b)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetObjectEndRecord(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x7c)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetObjectStartValue(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x7d)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetObjectEndValue(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x7e)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AppendValueAsTick([In][MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        /// <summary>
        /// Takes only a JDate double, with no series name, and returns an int.
        /// </summary>
        [DispId(0x7f)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetRecordByJDate(double JDate);
        /// <summary>
        /// UpColor and DownColor are both OLE_COLOR uints, applied to one named series.
        /// </summary>
        [DispId(0x80)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetSeriesUpDownColors([In][MarshalAs(UnmanagedType.BStr)] string Name, [In][ComAliasName("stdole.OLE_COLOR")] uint UpColor, [In][ComAliasName("stdole.OLE_COLOR")] uint DownColor);
        /// <summary>
        /// The endpoint order is StartRecord, StartValue, EndRecord, EndValue. This order differs
        /// from DrawTrendLine's value-then-record order.
        /// </summary>
        [DispId(0x81)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetObjectPosition(STOCKCHARTXLib.ObjectType ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, int StartRecord, double StartValue, int EndRecord, double EndValue);
        /// <summary>
        /// 0xc9 is decimal 201. The setter's bool p1 is the new value.
        /// </summary>
        [DispId(0xc9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_SeriesVisible([In][MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xc9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_SeriesVisible([In][MarshalAs(UnmanagedType.BStr)] string Name, bool p1);
        [DispId(130)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetYValueByPixel(int Pixel);
        /// <summary>
        /// No set_SeriesName is declared, so 0xca is exposed only as a getter indexed by an int
        /// position.
        /// </summary>
        [DispId(0xca)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_SeriesName(int Index);
        /// <summary>
        /// The enum crosses as an integer, and the count comes back as an int.
        /// </summary>
        [DispId(0x83)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetIndicatorCountByType(STOCKCHARTXLib.Indicator IndicatorType);
        [DispId(0x84)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ResetBarColors();
        /// <summary>
        /// The six price-style readers form three numbered pairs, each with a record form and a
        /// JDate form. Their IDs run 0x85 ByJDate2, 0x86 Value1, 0x87 Value2, 0x88 ByJDate1, 0x89
        /// ByJDate3, 0x8a Value3, so match each member by its DispId, not by its suffix or
        /// position.
        /// </summary>
        [DispId(0x85)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetPriceStyleValueByJDate2(double JDate);
        [DispId(0x86)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetPriceStyleValue1(int Record);
        [DispId(0x87)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetPriceStyleValue2(int Record);
        [DispId(0x88)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetPriceStyleValueByJDate1(double JDate);
        [DispId(0x89)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetPriceStyleValueByJDate3(double JDate);
        [DispId(0x8a)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetPriceStyleValue3(int Record);
        [DispId(0x8b)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EnumSeries();
        /// <summary>
        /// Takes the series name plus both FromPanel and ToPanel ints. GetPanelBySeriesName (92)
        /// returns an int panel for a series name.
        /// </summary>
        [DispId(0x8c)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MoveSeries([In][MarshalAs(UnmanagedType.BStr)] string Name, int FromPanel, int ToPanel);
        /// <summary>
        /// Uses the same series name as EditValue but takes an integer record in place of the JDate
        /// double.
        /// </summary>
        [DispId(0x8d)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EditValueByRecord([In][MarshalAs(UnmanagedType.BStr)] string Name, int Record, double Value);
        [DispId(0x8e)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RecalculateIndicators();
        /// <summary>
        /// Type is the StudyType enum here, while AddLineStudy (0xab) takes its Type as a plain
        /// int, so passing one kind to the other needs a cast.
        /// </summary>
        [DispId(0x8f)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrawLineStudy(STOCKCHARTXLib.StudyType Type, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Both take a starting record and two series names. CrossOverRecord returns an int, and
        /// CrossOverValue (0x91) returns a double for the same inputs.
        /// </summary>
        [DispId(0x90)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int CrossOverRecord(int Record, [In][MarshalAs(UnmanagedType.BStr)] string Series1, [In][MarshalAs(UnmanagedType.BStr)] string Series2);
        [DispId(0x91)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double CrossOverValue(int Record, [In][MarshalAs(UnmanagedType.BStr)] string Series1, [In][MarshalAs(UnmanagedType.BStr)] string Series2);
        /// <summary>
        /// Indexed by Key and a short ParamNum, the same shape as the IndProp accessors. The
        /// setter's p2 is the new double.
        /// </summary>
        [DispId(0xcb)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double get_LineStudyParam([In][MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(0xcb)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_LineStudyParam([In][MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, double p2);
        /// <summary>
        /// Takes only a Key, with no object type. get_ObjectSelected (0xd4) takes an int type and a
        /// key.
        /// </summary>
        [DispId(0x92)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool IsSelected([In][MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// The general templates (0x93, 0x94) and the object templates (0x95, 150) each return an
        /// int from the control and take a BSTR file name.
        /// </summary>
        [DispId(0x93)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SaveGeneralTemplate([In][MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x94)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int LoadGeneralTemplate([In][MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x95)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SaveObjectTemplate([In][MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(150)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int LoadObjectTemplate([In][MarshalAs(UnmanagedType.BStr)] string FileName);
        /// <summary>
        /// Takes the ObjectType enum as its only argument.
        /// </summary>
        [DispId(0x97)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetObjectCount(STOCKCHARTXLib.ObjectType Type);
        [DispId(0x98)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ClearAllSeries();
        /// <summary>
        /// The three members from 0x99 to 0x9b each take an indicator name, a ParamType enum and a
        /// default of their own type, and each returns a short.
        /// </summary>
        [DispId(0x99)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddCustomIndDlgIndPropStr([In][MarshalAs(UnmanagedType.BStr)] string IndicatorName, STOCKCHARTXLib.ParamType ParamType, [In][MarshalAs(UnmanagedType.BStr)] string DefValue);
        /// <summary>
        /// DefValue here is a 32-bit int, but the IndPropInt accessors work in shorts. A default
        /// such as 40000 fits this call but would not fit a short.
        /// </summary>
        [DispId(0x9a)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddCustomIndDlgIndPropInt([In][MarshalAs(UnmanagedType.BStr)] string IndicatorName, STOCKCHARTXLib.ParamType ParamType, int DefValue);
        [DispId(0x9b)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddCustomIndDlgIndPropDbl([In][MarshalAs(UnmanagedType.BStr)] string IndicatorName, STOCKCHARTXLib.ParamType ParamType, double DefValue);
        /// <summary>
        /// UnmanagedType.Struct on an object parameter packs Data as a VARIANT, so the runtime
        /// wraps whatever managed value is passed. For example, a double[] becomes a SAFEARRAY of
        /// doubles inside that VARIANT. Append is a bool, and the result is an int.
        /// </summary>
        [DispId(0x9c)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SetCustomIndicatorData([In][MarshalAs(UnmanagedType.BStr)] string IndicatorName, [In][MarshalAs(UnmanagedType.Struct)] object Data, bool Append);
        /// <summary>
        /// Key comes before ObjectType here and in ObjectFillStyle (0xcd). ObjectColor through
        /// ObjectStyle put ObjectType first, and every argument is checked only by position.
        /// </summary>
        [DispId(0xcc)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        STOCKCHARTXLib.ZOrder get_ObjectZOrder([In][MarshalAs(UnmanagedType.BStr)] string Key, STOCKCHARTXLib.ObjectType ObjectType);
        [DispId(0xcc)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectZOrder([In][MarshalAs(UnmanagedType.BStr)] string Key, STOCKCHARTXLib.ObjectType ObjectType, STOCKCHARTXLib.ZOrder p2);
        /// <summary>
        /// FillStyle crosses as an enum integer. The setter takes the new value as p2 after the key
        /// and type.
        /// </summary>
        [DispId(0xcd)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        STOCKCHARTXLib.FillStyle get_ObjectFillStyle([In][MarshalAs(UnmanagedType.BStr)] string Key, STOCKCHARTXLib.ObjectType ObjectType);
        [DispId(0xcd)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectFillStyle([In][MarshalAs(UnmanagedType.BStr)] string Key, STOCKCHARTXLib.ObjectType ObjectType, STOCKCHARTXLib.FillStyle p2);
        [DispId(0x9d)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetVisibleMaxValue([In][MarshalAs(UnmanagedType.BStr)] string Series);
        [DispId(0x9e)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetVisibleMinValue([In][MarshalAs(UnmanagedType.BStr)] string Series);
        /// <summary>
        /// 0x9f is decimal 159, and KeyLeft's 160 is 0xa0, so the pair is adjacent.
        /// </summary>
        [DispId(0x9f)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyRight();
        [DispId(160)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void KeyLeft();
        /// <summary>
        /// Takes a single int record and returns void.
        /// </summary>
        [DispId(0xa1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetVerticalRecord(int nRecord);
        /// <summary>
        /// nNewValue crosses as a BSTR string here, while SetScaleTypeByPanel (0xa9) and
        /// SetSeriesUseLineColor (170) pass their nNewValue as an int.
        /// </summary>
        [DispId(0xa2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetPeriod([In][MarshalAs(UnmanagedType.BStr)] string nNewValue);
        /// <summary>
        /// Takes no arguments and returns an int. GetXScalePosition (0xa6) has the same shape.
        /// </summary>
        [DispId(0xa3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetCurrentRecord();
        [DispId(0xa4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetMaxY(int Panel);
        [DispId(0xa5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetMinY(int Panel);
        [DispId(0xa6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetXScalePosition();
        /// <summary>
        /// The min tick is set per panel with a double. GetTickY (0xa8) reads a double per panel,
        /// and the YScaleMaxTick property (0xdd) reads and writes a per-panel double.
        /// </summary>
        [DispId(0xa7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetYScaleMinTick(int Panel, double Value);
        [DispId(0xa8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetTickY(int Panel);
        [DispId(0xa9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetScaleTypeByPanel(int Panel, int nNewValue);
        [DispId(170)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetSeriesUseLineColor([In][MarshalAs(UnmanagedType.BStr)] string Name, int nNewValue);
        /// <summary>
        /// Ten positional arguments: an int Type, an int Panel and a ToolName BSTR, then the
        /// endpoints as record-value pairs, then an OLE_COLOR uint and lineStyle and lineWeight
        /// ints. A missing or reordered argument compiles whenever the types happen to line up.
        /// </summary>
        [DispId(0xab)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddLineStudy(int Type, int Panel, [In][MarshalAs(UnmanagedType.BStr)] string ToolName, int StartRecord, double StartValue, int EndRecord, double EndValue, [In][ComAliasName("stdole.OLE_COLOR")] uint LineColor, int lineStyle, int lineWeight);
        /// <summary>
        /// 0xce is decimal 206. The title is indexed by an int panel, and the setter's p1 is the
        /// new BSTR.
        /// </summary>
        [DispId(0xce)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_PanelTitle(int Panel);
        [DispId(0xce)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_PanelTitle(int Panel, [In][MarshalAs(UnmanagedType.BStr)] string p1);
        /// <summary>
        /// From 0xcf onward, the object properties take ObjectType as a plain int rather than the
        /// ObjectType enum used by ObjectColor through ObjectFillStyle, so an enum value needs an
        /// explicit int cast here.
        /// </summary>
        [DispId(0xcf)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ObjectTextFontName(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xcf)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectTextFontName(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, [In][MarshalAs(UnmanagedType.BStr)] string p2);
        /// <summary>
        /// The parameter is spelled ObjecType here. Font size is a 16-bit short.
        /// </summary>
        [DispId(0xd0)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short get_ObjectTextFontSize(int ObjecType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xd0)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectTextFontSize(int ObjecType, [In][MarshalAs(UnmanagedType.BStr)] string Key, short p2);
        /// <summary>
        /// The border and extend flags from 0xd1 to 0xd3 are bools indexed by an int type and a
        /// key. 210 is 0xd2, so they run without a gap.
        /// </summary>
        [DispId(0xd1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ObjectLineBorder(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xd1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectLineBorder(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        [DispId(210)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ObjectLineExtendRight(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(210)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectLineExtendRight(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        [DispId(0xd3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ObjectLineExtendLeft(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xd3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectLineExtendLeft(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        /// <summary>
        /// This pair is a readable and writable flag indexed by an int type and a key. IsSelected
        /// (0x92) reads by key alone.
        /// </summary>
        [DispId(0xd4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ObjectSelected(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xd4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectSelected(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        [DispId(0xd5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_SeriesTickVisible([In][MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xd5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_SeriesTickVisible([In][MarshalAs(UnmanagedType.BStr)] string Name, bool p1);
        /// <summary>
        /// The snap type is an int. The snap values Y1 (0xd7) and Y2 (0xd8) are doubles, all
        /// indexed by an int type and a key.
        /// </summary>
        [DispId(0xd6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int get_ObjectLineSnapType(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xd6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectLineSnapType(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, int p2);
        [DispId(0xd7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double get_ObjectSnapValueY1(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xd7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectSnapValueY1(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, double p2);
        [DispId(0xd8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double get_ObjectSnapValueY2(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xd8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectSnapValueY2(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, double p2);
        /// <summary>
        /// The method style is an int property, indexed like the other int-typed object properties.
        /// </summary>
        [DispId(0xd9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int get_ObjectMethodStyle(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xd9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectMethodStyle(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, int p2);
        /// <summary>
        /// Indexed by three values: type, key and an int ParamIndex. The setter's new value p3 is
        /// therefore its fourth argument.
        /// </summary>
        [DispId(0xda)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double get_ObjectParam(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, int ParamIndex);
        [DispId(0xda)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectParam(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, int ParamIndex, double p3);
        /// <summary>
        /// 172 and 173 are 0xac and 0xad. AddSymbol takes one BSTR, and ResetSymbol takes nothing.
        /// </summary>
        [DispId(172)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddSymbol([In][MarshalAs(UnmanagedType.BStr)] string SymbolName);
        [DispId(173)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ResetSymbol();
        [DispId(174)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void InsertValue([In][MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        /// <summary>
        /// 0xdb is decimal 219. SeriesDecimalPlaces uses 220, which is 0xdc, and the setters take
        /// the new value as p1.
        /// </summary>
        [DispId(0xdb)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_SeriesDisplayValue([In][MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xdb)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_SeriesDisplayValue([In][MarshalAs(UnmanagedType.BStr)] string Name, bool p1);
        [DispId(220)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int get_SeriesDecimalPlaces([In][MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(220)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_SeriesDecimalPlaces([In][MarshalAs(UnmanagedType.BStr)] string Name, int p1);
        /// <summary>
        /// Indexed by an int panel. The setter's p1 is the new double.
        /// </summary>
        [DispId(0xdd)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double get_YScaleMaxTick(int Panel);
        [DispId(0xdd)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_YScaleMaxTick(int Panel, double p1);
        /// <summary>
        /// 175 is 0xaf. It takes no arguments and returns void.
        /// </summary>
        [DispId(175)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CancelDrawLineStudy();
        /// <summary>
        /// dValue is a double and DecimalPlace a short. The result comes back as a BSTR converted
        /// to a managed string.
        /// </summary>
        [DispId(176)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCommaFormat(double dValue, short DecimalPlace);
        /// <summary>
        /// The four font flags run from 0xde to 0xe1, and the linked flag is 0xe2. All are bools
        /// indexed by an int type and a key, and each setter takes the flag as p2.
        /// </summary>
        [DispId(0xde)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ObjectTextFontBold(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xde)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectTextFontBold(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        [DispId(0xdf)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ObjectTextFontItalic(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xdf)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectTextFontItalic(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        [DispId(0xe0)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ObjectTextFontUnderline(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xe0)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectTextFontUnderline(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        [DispId(0xe1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ObjectTextFontStrikeOut(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xe1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectTextFontStrikeOut(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        [DispId(0xe2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool get_ObjectLineLinked(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0xe2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void set_ObjectLineLinked(int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        /// <summary>
        /// These generic setters pick a property by the PropName string, and each call carries one
        /// slot of every type: bValue, dValue, nValue and sValue. All four slots are required
        /// arguments on every call.
        /// </summary>
        [DispId(0xb1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetSerieProp([In][MarshalAs(UnmanagedType.BStr)] string PropName, [In][MarshalAs(UnmanagedType.BStr)] string SerieName, bool bValue, double dValue, int nValue, [In][MarshalAs(UnmanagedType.BStr)] string sValue);
        /// <summary>
        /// Puts an int ObjectType before the key, matching the int-typed object properties rather
        /// than the enum-typed ones.
        /// </summary>
        [DispId(0xb2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetObjectProp([In][MarshalAs(UnmanagedType.BStr)] string PropName, int ObjectType, [In][MarshalAs(UnmanagedType.BStr)] string Key, bool bValue, double dValue, int nValue, [In][MarshalAs(UnmanagedType.BStr)] string sValue);
        /// <summary>
        /// Uses the same four value slots as SetSerieProp, targeting an int Panel instead of a
        /// series name.
        /// </summary>
        [DispId(0xb3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetPanelProp([In][MarshalAs(UnmanagedType.BStr)] string PropName, int Panel, bool bValue, double dValue, int nValue, [In][MarshalAs(UnmanagedType.BStr)] string sValue);
        /// <summary>
        /// 180 is 0xb4. SetAppendPosition and ResetAppendPosition (0xb5) both take nothing and
        /// return void.
        /// </summary>
        [DispId(180)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetAppendPosition();
        [DispId(0xb5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ResetAppendPosition();
        /// <summary>
        /// Uses the four value slots with no series, object or panel target, only the PropName.
        /// </summary>
        [DispId(0xb6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetControlProp([In][MarshalAs(UnmanagedType.BStr)] string PropName, bool bValue, double dValue, int nValue, [In][MarshalAs(UnmanagedType.BStr)] string sValue);
        /// <summary>
        /// mToolType is a 16-bit short, narrower than the int ObjectType of SetObjectProp. The
        /// property read is chosen by the mVar string, and the value comes back as a BSTR string.
        /// </summary>
        [DispId(0xb7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetObjectProp(short mToolType, [In][MarshalAs(UnmanagedType.BStr)] string mKey, [In][MarshalAs(UnmanagedType.BStr)] string mVar);
        /// <summary>
        /// -552 is DISPID_ABOUTBOX, the dispatch ID that OLE controls reserve for the about box.
        /// Containers can therefore invoke this member by that fixed number.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
    }
}
