/*
 * Managed handler type for OnChar, receiving three 16-bit values by value.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_OnCharEventHandler(short nChar, short nRepCnt, short nFlags);
}
