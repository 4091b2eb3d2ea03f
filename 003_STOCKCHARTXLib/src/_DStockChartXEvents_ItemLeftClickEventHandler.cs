/*
 * Managed handler type for ItemLeftClick, taking the ObjectType enum, item name and X/Y position
 * as OLE pixel ints, hidden from COM.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_ItemLeftClickEventHandler(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);
}
