/*
 * Managed handler type for OnBoxRButtonDown, receiving X and Y as OLE pixel ints plus a panel
 * number.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_OnBoxRButtonDownEventHandler([ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y, int Panel);
}
