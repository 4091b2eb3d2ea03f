/*
 * Managed handler type for EnumIndicator, receiving one indicator name and its integer id per
 * call.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_EnumIndicatorEventHandler([MarshalAs(UnmanagedType.BStr)] string IndicatorName, int IndicatorID);
}
