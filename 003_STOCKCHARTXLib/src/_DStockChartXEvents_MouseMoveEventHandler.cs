/*
 * Managed handler type for MouseMove, receiving X and Y as OLE pixel ints plus an integer Record.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_MouseMoveEventHandler([ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y, int Record);
}
