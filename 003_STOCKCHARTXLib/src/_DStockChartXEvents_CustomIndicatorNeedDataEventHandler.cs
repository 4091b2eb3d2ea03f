/*
 * Managed handler type for CustomIndicatorNeedData, receiving the indicator name marshalled from a
 * BSTR.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_CustomIndicatorNeedDataEventHandler([MarshalAs(UnmanagedType.BStr)] string IndicatorName);
}
