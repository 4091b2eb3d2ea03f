/*
 * Managed handler type for EnumPriceStyle, receiving one price style name and its integer id per
 * call.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_EnumPriceStyleEventHandler([MarshalAs(UnmanagedType.BStr)] string PriceStyleName, int PriceStyleID);
}
