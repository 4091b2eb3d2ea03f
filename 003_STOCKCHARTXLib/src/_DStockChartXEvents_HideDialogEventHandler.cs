/*
 * Managed handler type for the parameterless HideDialog event, not exposed to COM.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_HideDialogEventHandler();
}
