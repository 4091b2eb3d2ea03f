/*
 * Managed handler type for ItemLeftUp; ObjectType is a plain int rather than the enum, followed by
 * the name and X/Y pixel ints.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_ItemLeftUpEventHandler(int ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);
}
