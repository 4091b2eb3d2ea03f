/*
 * Managed handler type for SeriesMoved, receiving the series name with both its source and
 * destination panel.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_SeriesMovedEventHandler([MarshalAs(UnmanagedType.BStr)] string Name, int FromPanel, int ToPanel);
}
