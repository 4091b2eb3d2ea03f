/*
 * Managed handler type for OnKeyDown, with three by-value shorts, unlike KeyDown's by-reference
 * KeyCode.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_OnKeyDownEventHandler(short nChar, short nRepCnt, short nFlags);
}
