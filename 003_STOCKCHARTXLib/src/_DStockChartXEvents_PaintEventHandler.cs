/*
 * Managed handler type for Paint, receiving the panel number as a plain int.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_PaintEventHandler(int Panel);
}
