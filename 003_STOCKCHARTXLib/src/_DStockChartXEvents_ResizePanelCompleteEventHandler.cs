/*
 * Managed handler type for the parameterless ResizePanelComplete event, not exposed to COM.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_ResizePanelCompleteEventHandler();
}
