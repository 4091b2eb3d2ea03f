/*
 * Managed handler type for EventLog, receiving one message string marshalled from a BSTR.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_EventLogEventHandler([MarshalAs(UnmanagedType.BStr)] string Message);
}
