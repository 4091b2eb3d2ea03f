/*
 * Managed handler type for UserDrawingComplete, receiving the StudyType enum and the drawing's
 * name string.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	[ComVisible(false)]
	public delegate void _DStockChartXEvents_UserDrawingCompleteEventHandler(StudyType StudyType, [MarshalAs(UnmanagedType.BStr)] string Name);
}
