/*
 * Managed handler type for SeriesOvered, receiving the series name as a BSTR-marshalled string.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_SeriesOveredEventHandler([MarshalAs(UnmanagedType.BStr)] string Name);
}
