/*
 * Managed handler type for EnumSeries, receiving a series name, its panel number and SeriesType.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_EnumSeriesEventHandler([MarshalAs(UnmanagedType.BStr)] string Name, int Panel, SeriesType TypeOfSeries);
}
