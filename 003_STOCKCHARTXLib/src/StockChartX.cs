using System.Runtime.InteropServices;

namespace STOCKCHARTXLib
{
	// Indicator types of the chart control. Their names and numbers are in the control's type
	// library, which is not in the project; the interop declarations pass them through unchanged.
	public enum Indicator
	{
	}

	// Coclass interface of the chart control.
	[ComImport]
	[CoClass(typeof(StockChartXClass))]
	[Guid("68A22D73-5C59-47A3-96A0-978E141AACA3")]
	public interface StockChartX : _DStockChartX, _DStockChartXEvents_Event
	{
	}

	// Pairs the event source interface with its provider, whose add_/remove_ methods subscribe
	// the handlers.
	[ComEventInterface(typeof(_DStockChartXEvents), typeof(_DStockChartXEvents_EventProvider))]
	[ComVisible(false)]
	public interface _DStockChartXEvents_Event
	{
	}
}
