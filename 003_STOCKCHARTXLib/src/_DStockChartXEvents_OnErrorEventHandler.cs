/*
 * Managed handler type for OnError, receiving the error Description as a BSTR-marshalled string.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_OnErrorEventHandler([MarshalAs(UnmanagedType.BStr)] string Description);
}
