/*
 * Managed handler type for KeyDown, whose KeyCode is by reference so assignments flow back.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_KeyDownEventHandler(ref short KeyCode, short Shift);
}
