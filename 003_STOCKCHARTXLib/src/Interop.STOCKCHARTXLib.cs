/*
 * Declares the numeric codes of a charting library as C# enums, each tagged with a fixed GUID
 * through the InteropServices GuidAttribute so its identity stays the same across interop. The
 * integer values are what get passed across the boundary, and ObjectType and SeriesType give the
 * same numbers to matching chart kinds.
 */
namespace STOCKCHARTXLib {
    using System.Runtime.InteropServices;

    [System.Runtime.InteropServices.GuidAttribute("F24237D5-3AD4-436D-9555-94EF8CCE00D6")]
    public enum DataType {
        
        /// <summary>
        /// Holds a large negative number far from the positive members 1 and 2, so no cast of a
        /// small positive integer can produce it.
        /// </summary>
        dtNullValue = (-987654321),
        
        dtPoints = 1,
        
        dtPercent = 2,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("F14217D5-3AD4-436D-9535-74EF8CCE00D2")]
    public enum FillStyle {
        
        /// <summary>
        /// Zero makes fsTransparent the default of any FillStyle field that is never assigned.
        /// </summary>
        fsTransparent = 0,
        
        fsOpaque = 1,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("F24237D5-3AD4-436D-9251-94EF8CCE00D7")]
    public enum MousePointer {
        
        mpNormal = 0,
        
        mpHourGlass = 1,
        
        mpIndicator = 2,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("F24289D5-3AD6-436D-9355-94EF8CCE00D6")]
    public enum ObjectType {
        
        otTextObject = 504,
        
        otStaticTextObject = 510,
        
        otSymbolObject = 505,
        
        /// <summary>
        /// Shares 604 with otLineStudyObject, so Enum.ToString on 604 may return either name, and a
        /// switch cannot list both as case labels.
        /// </summary>
        otTrendLineObject = 604,
        
        otLineStudyObject = 604,
        
        otLineObject = 601,
        
        /// <summary>
        /// The symbol codes run 1, 2, 3, 5, 6, 7; casting 4 gives an unnamed value for which
        /// Enum.IsDefined returns false.
        /// </summary>
        otBuySymbolObject = 1,
        
        otSellSymbolObject = 2,
        
        otExitSymbolObject = 3,
        
        otExitLongSymbolObject = 5,
        
        otExitShortSymbolObject = 6,
        
        otSignalSymbolObject = 7,
        
        /// <summary>
        /// Series kinds from here to otLabel reuse the numbers of the matching SeriesType members,
        /// such as 502 for both line charts, so an integer cast maps one to the other; otIndicator
        /// (497) and otHeikinAshi (515) have no SeriesType counterpart.
        /// </summary>
        otLineChart = 502,
        
        otVolumeChart = 503,
        
        otStockBarChart = 500,
        
        otStockBarChartHLC = 506,
        
        otCandleChart = 501,
        
        otIndicator = 497,
        
        otPointChart = 507,
        
        otBuySignal = 508,
        
        otSellSignal = 509,
        
        otOpenCloseChart = 512,
        
        otLabel = 513,
        
        otHeikinAshi = 515,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("1AC919F8-0FAB-4098-A289-878EF8B41F5F")]
    public enum ParamType {
        
        /// <summary>
        /// Numbered 0 to 34 without gaps, so any int in that range casts to a named member.
        /// </summary>
        ptMAType = 0,
        
        ptPctDMAType = 1,
        
        ptSymbol = 2,
        
        ptSource = 3,
        
        ptSource1 = 4,
        
        ptSource2 = 5,
        
        ptSource3 = 6,
        
        ptVolume = 7,
        
        ptPointsOrPercent = 8,
        
        ptPeriods = 9,
        
        ptCycle1 = 10,
        
        ptCycle2 = 11,
        
        ptCycle3 = 12,
        
        ptShortTerm = 13,
        
        ptLongTerm = 14,
        
        ptRateOfChange = 15,
        
        ptPctKPeriods = 16,
        
        ptPctKSlowing = 17,
        
        ptPctDSmooth = 18,
        
        ptPctKSmooth = 19,
        
        ptPctDDblSmooth = 20,
        
        ptPctDPeriods = 21,
        
        ptPctKDblSmooth = 22,
        
        ptShortCycle = 23,
        
        ptLongCycle = 24,
        
        ptStandardDeviations = 25,
        
        ptR2Scale = 26,
        
        ptMinAF = 27,
        
        ptMaxAF = 28,
        
        ptShift = 29,
        
        ptFactor = 30,
        
        ptSignalPeriods = 31,
        
        ptLimitMoveValue = 32,
        
        ptMinTickVal = 33,
        
        ptLevels = 34,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("F24289D5-3AD6-436D-9555-91EF3CCE00D6")]
    public enum PriceStyle {
        
        /// <summary>
        /// psStandard is zero and therefore the default PriceStyle.
        /// </summary>
        psStandard = 0,
        
        psPointAndFigure = 1,
        
        psRenko = 2,
        
        psKagi = 3,
        
        psThreeLineBreak = 4,
        
        psEquiVolume = 5,
        
        psEquiVolumeShadow = 6,
        
        psCandleVolume = 7,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("F24289D5-3AD6-436D-7355-94EF8CCE00D6")]
    public enum ScaleType {
        
        stLinearScale = 1,
        
        stSemiLogScale = 2,
        
        /// <summary>
        /// The alignment members reuse 1 and 2 from the scale members, so a ScaleType value alone
        /// cannot tell alignment from scale kind.
        /// </summary>
        stAlignLeft = 1,
        
        stAlignRight = 2,
    }
    
    [System.Runtime.InteropServices.GuidAttribute("F24289D5-3AD6-436D-9555-94EF8CCE00D6")]
    public enum SeriesType {
        
        stLineChart = 502,
        
        stVolumeChart = 503,
        
        stStockBarChart = 500,
        
        stStockBarChartHLC = 506,
        
        stCandleChart = 501,
        
        stPointChart = 507,
        
        stBuySignal = 508,
        
        stSellSignal = 509,
        
        stOpenCloseChart = 512,
        
        stLabel = 513,
    }
}
