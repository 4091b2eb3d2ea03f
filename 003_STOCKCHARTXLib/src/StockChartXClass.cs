#pragma warning disable 1591

namespace STOCKCHARTXLib
{
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// These attributes make the class a COM coclass wrapper. The Guid is the CLSID used when the
    /// class is instantiated. ClassInterfaceType.None stops the runtime from generating its own
    /// class interface, so only the listed interfaces are exposed. ComSourceInterfaces links the
    /// event interface, whose events surface through _DStockChartXEvents_Event. ComImport tells the
    /// runtime that the COM object, not IL, implements every member. If that CLSID is not
    /// registered on the machine, constructing the class throws a COMException.
    /// </summary>
    [TypeLibType(((short)(38)))]
    [Guid("89d9aaaf-dc4f-4f72-acf3-d2edb8644a44")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces(typeof(STOCKCHARTXLib._DStockChartXEvents))]
    [ComImport()]
    public class StockChartXClass : _DStockChartX, StockChartX, _DStockChartXEvents_Event
    {
        
        /// <summary>
        /// Each DispId is the member's dispatch identifier on the native side. The numbers do not
        /// follow declaration order (108 comes before 72), so each value must stay attached to its
        /// own member rather than be renumbered by position. For every [In] BStr argument the
        /// marshaller allocates a BSTR copy for the duration of the call and frees it afterwards.
        /// An error HRESULT from the control is thrown as an exception because PreserveSig is not
        /// set.
        /// </summary>
        [DispId(108)]
        public virtual extern void AppendValue([In(), MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);

        [DispId(72)]
        public virtual extern void EditValue([In(), MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);

        /// <summary>
        /// A null Name is marshalled as a null BSTR, not as an empty string; the native object
        /// decides how to treat it.
        /// </summary>
        [DispId(73)]
        public virtual extern void ClearValues([In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(74)]
        public virtual extern void Update();

        [DispId(109)]
        public virtual extern void RemoveSeries([In(), MarshalAs(UnmanagedType.BStr)] string Name);

        /// <summary>
        /// No managed range check exists here or on any other int argument, so a negative or
        /// oversized Records value reaches the control unchanged as a 32-bit integer.
        /// </summary>
        [DispId(75)]
        public virtual extern void ScrollLeft(int Records);

        [DispId(76)]
        public virtual extern void ScrollRight(int Records);

        [DispId(77)]
        public virtual extern void ZoomIn(int Records);

        [DispId(78)]
        public virtual extern void ZoomOut(int Records);

        [DispId(79)]
        public virtual extern double GetValue([In(), MarshalAs(UnmanagedType.BStr)] string Name, int Record);

        [DispId(80)]
        public virtual extern double GetValueByJDate([In(), MarshalAs(UnmanagedType.BStr)] string Name, double JDate);

        /// <summary>
        /// All six date and time parts go over as separate 32-bit ints, and the double result is
        /// handed back exactly as the control produced it.
        /// </summary>
        [DispId(81)]
        public virtual extern double ToJulianDate(int nYear, int nMonth, int nDay, int nUHour, int nUMinute, int nUSecond);

        /// <summary>
        /// The returned BSTR is converted into a managed string and then freed by the marshaller. A
        /// null BSTR comes back as a null string, so callers should check for null before using the
        /// result.
        /// </summary>
        [DispId(82)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string FromJulianDate(double JulianDate);

        /// <summary>
        /// The SeriesType enum is passed as its underlying integer value. A value cast from an int
        /// that has no named member is still marshalled without complaint.
        /// </summary>
        [DispId(110)]
        public virtual extern int AddSeries([In(), MarshalAs(UnmanagedType.BStr)] string Name, SeriesType Type, int Panel);

        [DispId(83)]
        public virtual extern int AddChartPanel();

        [DispId(84)]
        public virtual extern void ResetZoom();

        [DispId(85)]
        public virtual extern void RemoveAllSeries();

        [DispId(86)]
        public virtual extern void ZoomUserDefined();

        /// <summary>
        /// The int result is only a value returned by the control and is not checked here. An
        /// exception is raised only when the call's HRESULT itself reports failure, not when this
        /// number signals a problem.
        /// </summary>
        [DispId(87)]
        public virtual extern int SaveFile([In(), MarshalAs(UnmanagedType.BStr)] string FileName);

        [DispId(88)]
        public virtual extern int LoadFile([In(), MarshalAs(UnmanagedType.BStr)] string FileName);

        [DispId(89)]
        public virtual extern void ClearDrawings();

        [DispId(90)]
        public virtual extern void ShowLastTick([In(), MarshalAs(UnmanagedType.BStr)] string Series, double Value);

        [DispId(91)]
        public virtual extern void ReDrawYScale(int Panel);

        [DispId(92)]
        public virtual extern int GetPanelBySeriesName([In(), MarshalAs(UnmanagedType.BStr)] string Series);

        [DispId(93)]
        public virtual extern void PrintChart();

        [DispId(94)]
        public virtual extern void RemoveSymbolObject([In(), MarshalAs(UnmanagedType.BStr)] string Key);

        /// <summary>
        /// Each of the two string arguments gets its own temporary BSTR. Value comes before Record
        /// here, whereas SetObjectPosition and AddLineStudy take the record before the value, so
        /// argument order differs between these calls.
        /// </summary>
        [DispId(95)]
        public virtual extern void AddSymbolObject(int Panel, double Value, int Record, SymbolType Type, [In(), MarshalAs(UnmanagedType.BStr)] string Key, [In(), MarshalAs(UnmanagedType.BStr)] string Text);

        [DispId(96)]
        public virtual extern void AddUserSymbolObject(SymbolType Type, [In(), MarshalAs(UnmanagedType.BStr)] string Key, [In(), MarshalAs(UnmanagedType.BStr)] string Text);

        /// <summary>
        /// ComAliasName only records that the uint is a stdole OLE_COLOR; it crosses as a plain
        /// 32-bit number in 0x00BBGGRR order. A System.Drawing.Color is converted with
        /// ColorTranslator.ToOle and cast to uint, so red gives 255 (0x0000FF) and blue gives
        /// 16711680 (0xFF0000). A bool with no MarshalAs crosses as a COM VARIANT_BOOL, with true
        /// sent as -1.
        /// </summary>
        [DispId(97)]
        public virtual extern void AddStaticText(int Panel, [In(), MarshalAs(UnmanagedType.BStr)] string Text, [In(), MarshalAs(UnmanagedType.BStr)] string Key, [ComAliasName("stdole.OLE_COLOR")] uint Color, bool Selectable, int X, int Y);

        [DispId(98)]
        public virtual extern void AddUserDefinedText([In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(99)]
        public virtual extern void RemoveObject(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(100)]
        public virtual extern void AddUserTrendLine([In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(101)]
        public virtual extern void SaveChartBitmap([In(), MarshalAs(UnmanagedType.BStr)] string FileName);

        [DispId(102)]
        public virtual extern double GetJDate([In(), MarshalAs(UnmanagedType.BStr)] string Name, int Record);

        [DispId(103)]
        public virtual extern void ForcePaint();

        [DispId(104)]
        public virtual extern int GetXPixel(int Record);

        /// <summary>
        /// This getter and set_PanelY1 share DispId 185, making them the read and write halves of
        /// one indexed property. Panel is the index, and p1 in the setter is the value written.
        /// </summary>
        [DispId(185)]
        public virtual extern int get_PanelY1(int Panel);

        [DispId(185)]
        public virtual extern void set_PanelY1(int Panel, int p1);

        [DispId(186)]
        public virtual extern int get_PanelY2(int Panel);

        [DispId(186)]
        public virtual extern void set_PanelY2(int Panel, int p1);

        /// <summary>
        /// The OLE_COLOR alias also applies to the return value, so the color comes back as a uint
        /// in the same 0x00BBGGRR layout that set_ObjectColor accepts as p2.
        /// </summary>
        [DispId(187)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        public virtual extern uint get_ObjectColor(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(187)]
        public virtual extern void set_ObjectColor(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, [ComAliasName("stdole.OLE_COLOR")] uint p2);

        [DispId(188)]
        public virtual extern bool get_ObjectSelectable(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(188)]
        public virtual extern void set_ObjectSelectable(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool p2);

        [DispId(189)]
        public virtual extern SeriesType get_SeriesType([In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(189)]
        public virtual extern void set_SeriesType([In(), MarshalAs(UnmanagedType.BStr)] string Name, SeriesType p1);

        /// <summary>
        /// Style is exchanged as a raw int, not an enum, so nothing on the managed side limits
        /// which numbers are sent.
        /// </summary>
        [DispId(190)]
        public virtual extern int get_SeriesStyle([In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(190)]
        public virtual extern void set_SeriesStyle([In(), MarshalAs(UnmanagedType.BStr)] string Name, int p1);

        [DispId(191)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ObjectText(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(191)]
        public virtual extern void set_ObjectText(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Name, [In(), MarshalAs(UnmanagedType.BStr)] string p2);

        [DispId(192)]
        public virtual extern int get_ObjectWeight(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(192)]
        public virtual extern void set_ObjectWeight(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Name, int p2);

        [DispId(193)]
        public virtual extern int get_ObjectStyle(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(193)]
        public virtual extern void set_ObjectStyle(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Name, int p2);

        [DispId(194)]
        public virtual extern bool get_ShareScale([In(), MarshalAs(UnmanagedType.BStr)] string Series);

        [DispId(194)]
        public virtual extern void set_ShareScale([In(), MarshalAs(UnmanagedType.BStr)] string Series, bool p1);

        [DispId(105)]
        public virtual extern int GetYPixel(double Value);

        /// <summary>
        /// BarColor is typed as int, whereas the other color members use a uint OLE_COLOR, so
        /// moving a value between them needs a cast. Under an unchecked cast a uint above
        /// int.MaxValue turns negative; for example, 0x80000000 reads as -2147483648.
        /// </summary>
        [DispId(196)]
        public virtual extern int get_BarColor(int Record, [In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(196)]
        public virtual extern void set_BarColor(int Record, [In(), MarshalAs(UnmanagedType.BStr)] string Name, int p2);

        /// <summary>
        /// Each end of the line is given as a value followed by a record. An int literal placed in
        /// a value slot converts silently to double, so swapping LeftValue and LeftRecord when both
        /// are written as ints still compiles. Passing a double into a record slot does not
        /// compile.
        /// </summary>
        [DispId(106)]
        public virtual extern void DrawTrendLine(int Panel, double LeftValue, int LeftRecord, double RightValue, int RightRecord, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(107)]
        public virtual extern bool AddIndicatorSeries(Indicator IndicatorType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, int Panel, bool UserParams);

        /// <summary>
        /// ParamNum is a 16-bit short, so parameter numbers above 32767 cannot be expressed. The
        /// Str, Dbl and Int pairs use DispIds 197, 198 and 199 and share this Key-then-ParamNum
        /// indexing.
        /// </summary>
        [DispId(197)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_IndPropStr([In(), MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);

        [DispId(197)]
        public virtual extern void set_IndPropStr([In(), MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, [In(), MarshalAs(UnmanagedType.BStr)] string p2);

        [DispId(198)]
        public virtual extern double get_IndPropDbl([In(), MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);

        [DispId(198)]
        public virtual extern void set_IndPropDbl([In(), MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, double p2);

        /// <summary>
        /// Both the index and the value are shorts in this pair, so an integer parameter above
        /// 32767 cannot be written through set_IndPropInt; set_IndPropDbl carries doubles instead.
        /// </summary>
        [DispId(199)]
        public virtual extern short get_IndPropInt([In(), MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);

        [DispId(199)]
        public virtual extern void set_IndPropInt([In(), MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, short p2);

        [DispId(111)]
        public virtual extern void ShowHelp([In(), MarshalAs(UnmanagedType.BStr)] string chmFileName, int helpTopic);

        [DispId(112)]
        public virtual extern void ShowIndicatorDialog([In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(113)]
        public virtual extern void AddHorizontalLine(int Panel, double Value);

        [DispId(114)]
        public virtual extern void RemoveHorizontalLine(int Panel, double Value);

        /// <summary>
        /// The index here is a full int rather than the short used by the indicator and line-study
        /// parameter pairs, so the caller's index type differs between them.
        /// </summary>
        [DispId(200)]
        public virtual extern double get_PriceStyleParam(int Index);

        [DispId(200)]
        public virtual extern void set_PriceStyleParam(int Index, double p1);

        [DispId(115)]
        public virtual extern void EnumIndicators();

        [DispId(116)]
        public virtual extern void SetYScale(int Panel, double Max, double Min);

        [DispId(117)]
        public virtual extern void ResetYScale(int Panel);

        [DispId(118)]
        public virtual extern void EnumPriceStyles();

        [DispId(119)]
        public virtual extern double GetMaxValue([In(), MarshalAs(UnmanagedType.BStr)] string Series);

        [DispId(120)]
        public virtual extern void AddSymbolObjectFromFile(int Panel, double Value, int Record, [In(), MarshalAs(UnmanagedType.BStr)] string FileName, [In(), MarshalAs(UnmanagedType.BStr)] string Key, [In(), MarshalAs(UnmanagedType.BStr)] string Text);

        [DispId(121)]
        public virtual extern double GetMinValue([In(), MarshalAs(UnmanagedType.BStr)] string Series);

        [DispId(122)]
        public virtual extern int GetObjectStartRecord(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(123)]
        public virtual extern int GetObjectEndRecord(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(124)]
        public virtual extern double GetObjectStartValue(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(125)]
        public virtual extern double GetObjectEndValue(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(126)]
        public virtual extern void AppendValueAsTick([In(), MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);

        [DispId(127)]
        public virtual extern int GetRecordByJDate(double JDate);

        [DispId(128)]
        public virtual extern void SetSeriesUpDownColors([In(), MarshalAs(UnmanagedType.BStr)] string Name, [ComAliasName("stdole.OLE_COLOR")] uint UpColor, [ComAliasName("stdole.OLE_COLOR")] uint DownColor);

        /// <summary>
        /// The start and end points are each given as a record followed by a value, the reverse of
        /// DrawTrendLine and AddSymbolObject, which take the value first. Ints passed in the wrong
        /// order can still compile through implicit conversion to double.
        /// </summary>
        [DispId(129)]
        public virtual extern void SetObjectPosition(ObjectType ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, int StartRecord, double StartValue, int EndRecord, double EndValue);

        [DispId(201)]
        public virtual extern bool get_SeriesVisible([In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(201)]
        public virtual extern void set_SeriesVisible([In(), MarshalAs(UnmanagedType.BStr)] string Name, bool p1);

        [DispId(130)]
        public virtual extern double GetYValueByPixel(int Pixel);

        [DispId(202)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_SeriesName(int Index);

        [DispId(131)]
        public virtual extern int GetIndicatorCountByType(Indicator IndicatorType);

        [DispId(132)]
        public virtual extern void ResetBarColors();

        [DispId(133)]
        public virtual extern double GetPriceStyleValueByJDate2(double JDate);

        [DispId(134)]
        public virtual extern double GetPriceStyleValue1(int Record);

        [DispId(135)]
        public virtual extern double GetPriceStyleValue2(int Record);

        [DispId(136)]
        public virtual extern double GetPriceStyleValueByJDate1(double JDate);

        [DispId(137)]
        public virtual extern double GetPriceStyleValueByJDate3(double JDate);

        [DispId(138)]
        public virtual extern double GetPriceStyleValue3(int Record);

        [DispId(139)]
        public virtual extern void EnumSeries();

        /// <summary>
        /// Both panel numbers pass through unchecked. FromPanel comes first and ToPanel second, and
        /// because both are ints a swap is not caught at compile time.
        /// </summary>
        [DispId(140)]
        public virtual extern void MoveSeries([In(), MarshalAs(UnmanagedType.BStr)] string Name, int FromPanel, int ToPanel);

        [DispId(141)]
        public virtual extern void EditValueByRecord([In(), MarshalAs(UnmanagedType.BStr)] string Name, int Record, double Value);

        [DispId(142)]
        public virtual extern void RecalculateIndicators();

        [DispId(143)]
        public virtual extern void DrawLineStudy(StudyType Type, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(144)]
        public virtual extern int CrossOverRecord(int Record, [In(), MarshalAs(UnmanagedType.BStr)] string Series1, [In(), MarshalAs(UnmanagedType.BStr)] string Series2);

        [DispId(145)]
        public virtual extern double CrossOverValue(int Record, [In(), MarshalAs(UnmanagedType.BStr)] string Series1, [In(), MarshalAs(UnmanagedType.BStr)] string Series2);

        [DispId(203)]
        public virtual extern double get_LineStudyParam([In(), MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);

        [DispId(203)]
        public virtual extern void set_LineStudyParam([In(), MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, double p2);

        [DispId(146)]
        public virtual extern bool IsSelected([In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(147)]
        public virtual extern int SaveGeneralTemplate([In(), MarshalAs(UnmanagedType.BStr)] string FileName);

        [DispId(148)]
        public virtual extern int LoadGeneralTemplate([In(), MarshalAs(UnmanagedType.BStr)] string FileName);

        [DispId(149)]
        public virtual extern int SaveObjectTemplate([In(), MarshalAs(UnmanagedType.BStr)] string FileName);

        [DispId(150)]
        public virtual extern int LoadObjectTemplate([In(), MarshalAs(UnmanagedType.BStr)] string FileName);

        [DispId(151)]
        public virtual extern int GetObjectCount(ObjectType Type);

        [DispId(152)]
        public virtual extern void ClearAllSeries();

        /// <summary>
        /// These three calls differ only in the type of DefValue (BSTR, int or double) and each
        /// returns a short. Callers pick the call that matches the parameter's value type, since
        /// there is no shared overload.
        /// </summary>
        [DispId(153)]
        public virtual extern short AddCustomIndDlgIndPropStr([In(), MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, [In(), MarshalAs(UnmanagedType.BStr)] string DefValue);

        [DispId(154)]
        public virtual extern short AddCustomIndDlgIndPropInt([In(), MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, int DefValue);

        [DispId(155)]
        public virtual extern short AddCustomIndDlgIndPropDbl([In(), MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, double DefValue);

        /// <summary>
        /// UnmanagedType.Struct on an object marshals it as a COM VARIANT. A managed double[]
        /// therefore arrives as a VARIANT wrapping a SAFEARRAY of doubles (VT_ARRAY | VT_R8), and a
        /// boxed scalar arrives as a single-valued VARIANT. Append is sent as a VARIANT_BOOL
        /// alongside it.
        /// </summary>
        [DispId(156)]
        public virtual extern int SetCustomIndicatorData([In(), MarshalAs(UnmanagedType.BStr)] string IndicatorName, [In(), MarshalAs(UnmanagedType.Struct)] object Data, bool Append);

        /// <summary>
        /// This pair and the fill-style pair take Key before ObjectType, the reverse of the color,
        /// selectable, text, weight and style pairs. Because the types differ, a swapped call fails
        /// to compile rather than misbehaving.
        /// </summary>
        [DispId(204)]
        public virtual extern ZOrder get_ObjectZOrder([In(), MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType);

        [DispId(204)]
        public virtual extern void set_ObjectZOrder([In(), MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType, ZOrder p2);

        [DispId(205)]
        public virtual extern FillStyle get_ObjectFillStyle([In(), MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType);

        [DispId(205)]
        public virtual extern void set_ObjectFillStyle([In(), MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType, FillStyle p2);

        [DispId(157)]
        public virtual extern double GetVisibleMaxValue([In(), MarshalAs(UnmanagedType.BStr)] string Series);

        [DispId(158)]
        public virtual extern double GetVisibleMinValue([In(), MarshalAs(UnmanagedType.BStr)] string Series);

        [DispId(159)]
        public virtual extern void KeyRight();

        [DispId(160)]
        public virtual extern void KeyLeft();

        [DispId(161)]
        public virtual extern void SetVerticalRecord(int nRecord);

        [DispId(162)]
        public virtual extern void SetPeriod([In(), MarshalAs(UnmanagedType.BStr)] string nNewValue);

        [DispId(163)]
        public virtual extern int GetCurrentRecord();

        [DispId(164)]
        public virtual extern double GetMaxY(int Panel);

        [DispId(165)]
        public virtual extern double GetMinY(int Panel);

        [DispId(166)]
        public virtual extern int GetXScalePosition();

        [DispId(167)]
        public virtual extern void SetYScaleMinTick(int Panel, double Value);

        [DispId(168)]
        public virtual extern double GetTickY(int Panel);

        [DispId(169)]
        public virtual extern void SetScaleTypeByPanel(int Panel, int nNewValue);

        [DispId(170)]
        public virtual extern void SetSeriesUseLineColor([In(), MarshalAs(UnmanagedType.BStr)] string Name, int nNewValue);

        /// <summary>
        /// Type is a plain int here, while DrawLineStudy takes the StudyType enum, so an enum value
        /// needs an explicit (int) cast. Points are given as record then value, and LineColor is an
        /// OLE_COLOR uint in 0x00BBGGRR order.
        /// </summary>
        [DispId(171)]
        public virtual extern void AddLineStudy(int Type, int Panel, [In(), MarshalAs(UnmanagedType.BStr)] string ToolName, int StartRecord, double StartValue, int EndRecord, double EndValue, [ComAliasName("stdole.OLE_COLOR")] uint LineColor, int lineStyle, int lineWeight);

        [DispId(206)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_PanelTitle(int Panel);

        [DispId(206)]
        public virtual extern void set_PanelTitle(int Panel, [In(), MarshalAs(UnmanagedType.BStr)] string p1);

        /// <summary>
        /// From here through the linked-line pair, and in SetObjectProp, the object type is a plain
        /// int rather than the ObjectType enum used earlier. Passing an enum value therefore
        /// requires an explicit (int) cast.
        /// </summary>
        [DispId(207)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ObjectTextFontName(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(207)]
        public virtual extern void set_ObjectTextFontName(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, [In(), MarshalAs(UnmanagedType.BStr)] string p2);

        [DispId(208)]
        public virtual extern short get_ObjectTextFontSize(int ObjecType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(208)]
        public virtual extern void set_ObjectTextFontSize(int ObjecType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, short p2);

        [DispId(209)]
        public virtual extern bool get_ObjectLineBorder(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(209)]
        public virtual extern void set_ObjectLineBorder(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool p2);

        [DispId(210)]
        public virtual extern bool get_ObjectLineExtendRight(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(210)]
        public virtual extern void set_ObjectLineExtendRight(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool p2);

        [DispId(211)]
        public virtual extern bool get_ObjectLineExtendLeft(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(211)]
        public virtual extern void set_ObjectLineExtendLeft(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool p2);

        [DispId(212)]
        public virtual extern bool get_ObjectSelected(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(212)]
        public virtual extern void set_ObjectSelected(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool p2);

        [DispId(213)]
        public virtual extern bool get_SeriesTickVisible([In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(213)]
        public virtual extern void set_SeriesTickVisible([In(), MarshalAs(UnmanagedType.BStr)] string Name, bool p1);

        [DispId(214)]
        public virtual extern int get_ObjectLineSnapType(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(214)]
        public virtual extern void set_ObjectLineSnapType(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, int p2);

        [DispId(215)]
        public virtual extern double get_ObjectSnapValueY1(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(215)]
        public virtual extern void set_ObjectSnapValueY1(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, double p2);

        [DispId(216)]
        public virtual extern double get_ObjectSnapValueY2(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(216)]
        public virtual extern void set_ObjectSnapValueY2(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, double p2);

        [DispId(217)]
        public virtual extern int get_ObjectMethodStyle(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(217)]
        public virtual extern void set_ObjectMethodStyle(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, int p2);

        /// <summary>
        /// This property has two indices, the object's Key and ParamIndex. In the setter the
        /// written value p3 comes after both of them.
        /// </summary>
        [DispId(218)]
        public virtual extern double get_ObjectParam(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, int ParamIndex);

        [DispId(218)]
        public virtual extern void set_ObjectParam(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, int ParamIndex, double p3);

        [DispId(172)]
        public virtual extern void AddSymbol([In(), MarshalAs(UnmanagedType.BStr)] string SymbolName);

        [DispId(173)]
        public virtual extern void ResetSymbol();

        [DispId(174)]
        public virtual extern void InsertValue([In(), MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);

        [DispId(219)]
        public virtual extern bool get_SeriesDisplayValue([In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(219)]
        public virtual extern void set_SeriesDisplayValue([In(), MarshalAs(UnmanagedType.BStr)] string Name, bool p1);

        [DispId(220)]
        public virtual extern int get_SeriesDecimalPlaces([In(), MarshalAs(UnmanagedType.BStr)] string Name);

        [DispId(220)]
        public virtual extern void set_SeriesDecimalPlaces([In(), MarshalAs(UnmanagedType.BStr)] string Name, int p1);

        /// <summary>
        /// The maximum tick is a double indexed by panel, whereas SetYScaleMinTick sets the minimum
        /// through a separate method call rather than a property pair.
        /// </summary>
        [DispId(221)]
        public virtual extern double get_YScaleMaxTick(int Panel);

        [DispId(221)]
        public virtual extern void set_YScaleMaxTick(int Panel, double p1);

        [DispId(175)]
        public virtual extern void CancelDrawLineStudy();

        /// <summary>
        /// DecimalPlace is a 16-bit short, and the formatted result is returned as a BSTR converted
        /// to a managed string, which may be null.
        /// </summary>
        [DispId(176)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetCommaFormat(double dValue, short DecimalPlace);

        [DispId(222)]
        public virtual extern bool get_ObjectTextFontBold(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(222)]
        public virtual extern void set_ObjectTextFontBold(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool p2);

        [DispId(223)]
        public virtual extern bool get_ObjectTextFontItalic(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(223)]
        public virtual extern void set_ObjectTextFontItalic(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool p2);

        [DispId(224)]
        public virtual extern bool get_ObjectTextFontUnderline(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(224)]
        public virtual extern void set_ObjectTextFontUnderline(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool p2);

        [DispId(225)]
        public virtual extern bool get_ObjectTextFontStrikeOut(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(225)]
        public virtual extern void set_ObjectTextFontStrikeOut(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool p2);

        [DispId(226)]
        public virtual extern bool get_ObjectLineLinked(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key);

        [DispId(226)]
        public virtual extern void set_ObjectLineLinked(int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool p2);

        /// <summary>
        /// Every call marshals all four typed values (bool, double, int and a BSTR for sValue)
        /// whatever PropName is. Callers must therefore supply each one even though only PropName
        /// tells the control which to use. SetObjectProp, SetPanelProp and SetControlProp follow
        /// the same pattern.
        /// </summary>
        [DispId(177)]
        public virtual extern void SetSerieProp([In(), MarshalAs(UnmanagedType.BStr)] string PropName, [In(), MarshalAs(UnmanagedType.BStr)] string SerieName, bool bValue, double dValue, int nValue, [In(), MarshalAs(UnmanagedType.BStr)] string sValue);

        [DispId(178)]
        public virtual extern void SetObjectProp([In(), MarshalAs(UnmanagedType.BStr)] string PropName, int ObjectType, [In(), MarshalAs(UnmanagedType.BStr)] string Key, bool bValue, double dValue, int nValue, [In(), MarshalAs(UnmanagedType.BStr)] string sValue);

        [DispId(179)]
        public virtual extern void SetPanelProp([In(), MarshalAs(UnmanagedType.BStr)] string PropName, int Panel, bool bValue, double dValue, int nValue, [In(), MarshalAs(UnmanagedType.BStr)] string sValue);

        [DispId(180)]
        public virtual extern void SetAppendPosition();

        [DispId(181)]
        public virtual extern void ResetAppendPosition();

        [DispId(182)]
        public virtual extern void SetControlProp([In(), MarshalAs(UnmanagedType.BStr)] string PropName, bool bValue, double dValue, int nValue, [In(), MarshalAs(UnmanagedType.BStr)] string sValue);

        /// <summary>
        /// The tool type here is a 16-bit short, while the object-property members above take an
        /// int, so a value above 32767 does not fit. The result is a BSTR converted to a managed
        /// string.
        /// </summary>
        [DispId(183)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetObjectProp(short mToolType, [In(), MarshalAs(UnmanagedType.BStr)] string mKey, [In(), MarshalAs(UnmanagedType.BStr)] string mVar);

        /// <summary>
        /// This is the only member with a negative DispId, outside the positive numbering used
        /// everywhere else. The value must stay exactly as written for the dispatch lookup to find
        /// the member.
        /// </summary>
        [DispId(-552)]
        public virtual extern void AboutBox();
    }
}
#pragma warning restore 1591
