/*
 * Declares the event interface through which the COM chart control calls into managed code for
 * mouse, keyboard, paint, scroll, zoom, dialog, series and enumeration notifications. It is an
 * IDispatch-only interface, so each call is routed by the DispId on its member rather than by
 * declaration order. The Guid and every DispId must therefore match the control's type library, or
 * events stop reaching the sink. Every member returns void and is marked PreserveSig, so there is
 * no HRESULT to turn into an exception. Each of the 39 members has a delegate in the other files
 * with the same parameter list, so a signature change here has to be copied there.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace STOCKCHARTXLib
{
	/// <summary>
	/// InterfaceIsIDispatch together with FDispatchable makes this a dispinterface: the runtime
	/// invokes members through IDispatch.Invoke by DispId. ComImport means this declaration only
	/// describes an existing COM interface identified by the Guid.
	/// </summary>
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[Guid("6005828E-C667-45E2-B533-71090FEA9B7A")]
	[ComImport]
	public interface _DStockChartXEvents
	{
		/// <summary>
		/// The MethodImpl InternalCall/Runtime marking, repeated on every member, means the
		/// runtime's COM interop layer supplies the body, not C#. Name arrives as a BSTR converted
		/// to a managed string, and a null BSTR arrives as null.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1), PreserveSig]
		void SelectSeries([MarshalAs(UnmanagedType.BStr)] string Name);

		/// <summary>
		/// Has the same parameter list as SelectSeries, so only the DispId tells the two apart when
		/// the control dispatches.
		/// </summary>
		[DispId(2), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void DeleteSeries([MarshalAs(UnmanagedType.BStr)] string Name);

		/// <summary>
		/// The stdole aliases on X and Y only record the OLE pixel-position type names in metadata;
		/// the values marshal as ordinary 32-bit ints, and Record is a third int passed with them.
		/// </summary>
		[PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(3)]
		void MouseMove([ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y, int Record);

		/// <summary>
		/// Panel is a plain int, and nothing in this declaration bounds its range.
		/// </summary>
		[DispId(4), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void Paint(int Panel);

		[DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), PreserveSig]
		void Scroll();

		/// <summary>
		/// ItemRightClick, ItemLeftClick, ItemDoubleClick and ItemMouseMove share this exact
		/// parameter list, with the first argument typed as the ObjectType enum.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(6), PreserveSig]
		void ItemRightClick(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);

		[PreserveSig, DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void ItemLeftClick(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);

		[DispId(8), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void ItemDoubleClick(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);

		[DispId(9), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void ItemMouseMove(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);

		/// <summary>
		/// Errors reach the sink as this call carrying a text Description, since the void return
		/// and PreserveSig leave no HRESULT for the runtime to raise.
		/// </summary>
		[PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(10)]
		void OnError([MarshalAs(UnmanagedType.BStr)] string Description);

		[DispId(11), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void MouseEnter();

		[DispId(12), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void MouseExit();

		[DispId(13), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void ShowInfoPanel();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(14), PreserveSig]
		void Zoom();

		[PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(15)]
		void OnLButtonDown();

		[DispId(16), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), PreserveSig]
		void OnLButtonUp();

		[DispId(17), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void ShowDialog();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(18), PreserveSig]
		void HideDialog();

		[DispId(19), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void EnumIndicator([MarshalAs(UnmanagedType.BStr)] string IndicatorName, int IndicatorID);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(20), PreserveSig]
		void EnumPriceStyle([MarshalAs(UnmanagedType.BStr)] string PriceStyleName, int PriceStyleID);

		/// <summary>
		/// DispId -600 lies in the negative range OLE reserves for stock events, which is why it
		/// breaks the run of positive custom ids.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(-600), PreserveSig]
		void Click();

		[PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(21)]
		void OnRButtonDown();

		[DispId(22), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void OnRButtonUp();

		/// <summary>
		/// OnChar, OnKeyUp and OnKeyDown all take three 16-bit values by value, so a handler's
		/// changes to them are not seen by the control.
		/// </summary>
		[DispId(23), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void OnChar(short nChar, short nRepCnt, short nFlags);

		[DispId(24), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void OnKeyUp(short nChar, short nRepCnt, short nFlags);

		/// <summary>
		/// EnumIndicator, EnumPriceStyle and EnumSeries each deliver one item per call: a name plus
		/// an id, or a panel and series type.
		/// </summary>
		[DispId(25), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void EnumSeries([MarshalAs(UnmanagedType.BStr)] string Name, int Panel, SeriesType TypeOfSeries);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(26), PreserveSig]
		void DialogCancel();

		/// <summary>
		/// Both panels are passed, so a sink can update state kept under the old panel before using
		/// the new one.
		/// </summary>
		[DispId(27), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void SeriesMoved([MarshalAs(UnmanagedType.BStr)] string Name, int FromPanel, int ToPanel);

		[DispId(28), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), PreserveSig]
		void DoubleClick();

		[DispId(29), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), PreserveSig]
		void UserDrawingComplete(StudyType StudyType, [MarshalAs(UnmanagedType.BStr)] string Name);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(30), PreserveSig]
		void CustomIndicatorNeedData([MarshalAs(UnmanagedType.BStr)] string IndicatorName);

		[DispId(31), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), PreserveSig]
		void OnBoxRButtonDown([ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y, int Panel);

		[DispId(32), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void OnKeyDown(short nChar, short nRepCnt, short nFlags);

		/// <summary>
		/// DispId -602 is another stock id. KeyCode is passed by reference, so a value the sink
		/// assigns is handed back to the control, unlike the by-value shorts in OnKeyDown.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(-602), PreserveSig]
		void KeyDown(ref short KeyCode, short Shift);

		/// <summary>
		/// Unlike the ItemLeftClick group, ObjectType here is a plain int, so a handler that needs
		/// the enum must cast it; ItemLeftUp has the same shape.
		/// </summary>
		[DispId(33), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void ItemLeftDown(int ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), PreserveSig, DispId(34)]
		void ResizePanelComplete();

		[DispId(35), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), PreserveSig]
		void ItemLeftUp(int ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int X, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int Y);

		[DispId(36), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void SeriesOvered([MarshalAs(UnmanagedType.BStr)] string Name);

		/// <summary>
		/// DispId 37 is the highest positive id here, and any added event needs an id that matches
		/// the control's type library and is not already used above.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(37), PreserveSig]
		void EventLog([MarshalAs(UnmanagedType.BStr)] string Message);
	}
}
