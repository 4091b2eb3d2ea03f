/*
 * Implements the _DStockChartXEvents interface by forwarding each interface call, with its
 * arguments unchanged, to a matching public delegate field. When that field is null the call is
 * dropped without any effect. The constructor sets every delegate field to null and m_dwCookie to
 * 0, so a new instance delivers nothing until other code assigns handlers. Because the fields are
 * public, any holder of an instance can set, replace or combine handlers at any time. The next
 * forwarded call then uses whatever the field holds at that moment.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace STOCKCHARTXLib
{
	/// <summary>
	/// FHidden marks the type as hidden in the type library. ClassInterfaceType.None stops COM from
	/// getting a generated class interface, so COM clients reach this object only through the
	/// interfaces it implements.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
	public sealed class _DStockChartXEvents_SinkHelper : _DStockChartXEvents
	{
		/// <summary>
		/// Each delegate field below backs the interface method of the same stem, so
		/// m_SelectSeriesDelegate serves SelectSeries. If a field holds a combined delegate, its
		/// handlers run in list order. An exception from one handler stops the rest and propagates
		/// to the caller of the interface method.
		/// </summary>
		public _DStockChartXEvents_SelectSeriesEventHandler m_SelectSeriesDelegate;

		public _DStockChartXEvents_DeleteSeriesEventHandler m_DeleteSeriesDelegate;

		public _DStockChartXEvents_MouseMoveEventHandler m_MouseMoveDelegate;

		public _DStockChartXEvents_PaintEventHandler m_PaintDelegate;

		public _DStockChartXEvents_ScrollEventHandler m_ScrollDelegate;

		public _DStockChartXEvents_ItemRightClickEventHandler m_ItemRightClickDelegate;

		public _DStockChartXEvents_ItemLeftClickEventHandler m_ItemLeftClickDelegate;

		public _DStockChartXEvents_ItemDoubleClickEventHandler m_ItemDoubleClickDelegate;

		public _DStockChartXEvents_ItemMouseMoveEventHandler m_ItemMouseMoveDelegate;

		public _DStockChartXEvents_OnErrorEventHandler m_OnErrorDelegate;

		public _DStockChartXEvents_MouseEnterEventHandler m_MouseEnterDelegate;

		public _DStockChartXEvents_MouseExitEventHandler m_MouseExitDelegate;

		public _DStockChartXEvents_ShowInfoPanelEventHandler m_ShowInfoPanelDelegate;

		public _DStockChartXEvents_ZoomEventHandler m_ZoomDelegate;

		public _DStockChartXEvents_OnLButtonDownEventHandler m_OnLButtonDownDelegate;

		public _DStockChartXEvents_OnLButtonUpEventHandler m_OnLButtonUpDelegate;

		public _DStockChartXEvents_ShowDialogEventHandler m_ShowDialogDelegate;

		public _DStockChartXEvents_HideDialogEventHandler m_HideDialogDelegate;

		public _DStockChartXEvents_EnumIndicatorEventHandler m_EnumIndicatorDelegate;

		public _DStockChartXEvents_EnumPriceStyleEventHandler m_EnumPriceStyleDelegate;

		public _DStockChartXEvents_ClickEventHandler m_ClickDelegate;

		public _DStockChartXEvents_OnRButtonDownEventHandler m_OnRButtonDownDelegate;

		public _DStockChartXEvents_OnRButtonUpEventHandler m_OnRButtonUpDelegate;

		public _DStockChartXEvents_OnCharEventHandler m_OnCharDelegate;

		public _DStockChartXEvents_OnKeyUpEventHandler m_OnKeyUpDelegate;

		public _DStockChartXEvents_EnumSeriesEventHandler m_EnumSeriesDelegate;

		public _DStockChartXEvents_DialogCancelEventHandler m_DialogCancelDelegate;

		public _DStockChartXEvents_SeriesMovedEventHandler m_SeriesMovedDelegate;

		public _DStockChartXEvents_DoubleClickEventHandler m_DoubleClickDelegate;

		public _DStockChartXEvents_UserDrawingCompleteEventHandler m_UserDrawingCompleteDelegate;

		public _DStockChartXEvents_CustomIndicatorNeedDataEventHandler m_CustomIndicatorNeedDataDelegate;

		public _DStockChartXEvents_OnBoxRButtonDownEventHandler m_OnBoxRButtonDownDelegate;

		public _DStockChartXEvents_OnKeyDownEventHandler m_OnKeyDownDelegate;

		public _DStockChartXEvents_KeyDownEventHandler m_KeyDownDelegate;

		public _DStockChartXEvents_ItemLeftDownEventHandler m_ItemLeftDownDelegate;

		public _DStockChartXEvents_ResizePanelCompleteEventHandler m_ResizePanelCompleteDelegate;

		public _DStockChartXEvents_ItemLeftUpEventHandler m_ItemLeftUpDelegate;

		public _DStockChartXEvents_SeriesOveredEventHandler m_SeriesOveredDelegate;

		public _DStockChartXEvents_EventLogEventHandler m_EventLogDelegate;

		/// <summary>
		/// Plain int that the constructor sets to 0. No method in this class reads or changes it
		/// afterwards.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// The null check keeps an unassigned event from throwing NullReferenceException. The
		/// string is passed through without validation, so null or empty values reach the handler
		/// as they are.
		/// </summary>
		public void SelectSeries(string a)
		{
			if (m_SelectSeriesDelegate != null)
			{
				m_SelectSeriesDelegate(a);
			}
		}

		public void DeleteSeries(string a)
		{
			if (m_DeleteSeriesDelegate != null)
			{
				m_DeleteSeriesDelegate(a);
			}
		}

		/// <summary>
		/// The three ints are forwarded in the same order, a then b then c, with no conversion or
		/// range check.
		/// </summary>
		public void MouseMove(int a, int b, int c)
		{
			if (m_MouseMoveDelegate != null)
			{
				m_MouseMoveDelegate(a, b, c);
			}
		}

		public void Paint(int a)
		{
			if (m_PaintDelegate != null)
			{
				m_PaintDelegate(a);
			}
		}

		/// <summary>
		/// Parameterless events pass no data, so the handler learns only that the call happened.
		/// </summary>
		public void Scroll()
		{
			if (m_ScrollDelegate != null)
			{
				m_ScrollDelegate();
			}
		}

		/// <summary>
		/// The ObjectType value and the string are forwarded untouched. The four Item* methods that
		/// take ObjectType share this same signature shape.
		/// </summary>
		public void ItemRightClick(ObjectType a, string b, int c, int d)
		{
			if (m_ItemRightClickDelegate != null)
			{
				m_ItemRightClickDelegate(a, b, c, d);
			}
		}

		public void ItemLeftClick(ObjectType a, string b, int c, int d)
		{
			if (m_ItemLeftClickDelegate != null)
			{
				m_ItemLeftClickDelegate(a, b, c, d);
			}
		}

		public void ItemDoubleClick(ObjectType a, string b, int c, int d)
		{
			if (m_ItemDoubleClickDelegate != null)
			{
				m_ItemDoubleClickDelegate(a, b, c, d);
			}
		}

		public void ItemMouseMove(ObjectType a, string b, int c, int d)
		{
			if (m_ItemMouseMoveDelegate != null)
			{
				m_ItemMouseMoveDelegate(a, b, c, d);
			}
		}

		/// <summary>
		/// The error text goes only to the assigned handler. When none is set, the message is
		/// discarded and nothing is logged or thrown here.
		/// </summary>
		public void OnError(string a)
		{
			if (m_OnErrorDelegate != null)
			{
				m_OnErrorDelegate(a);
			}
		}

		public void MouseEnter()
		{
			if (m_MouseEnterDelegate != null)
			{
				m_MouseEnterDelegate();
			}
		}

		public void MouseExit()
		{
			if (m_MouseExitDelegate != null)
			{
				m_MouseExitDelegate();
			}
		}

		public void ShowInfoPanel()
		{
			if (m_ShowInfoPanelDelegate != null)
			{
				m_ShowInfoPanelDelegate();
			}
		}

		public void Zoom()
		{
			if (m_ZoomDelegate != null)
			{
				m_ZoomDelegate();
			}
		}

		public void OnLButtonDown()
		{
			if (m_OnLButtonDownDelegate != null)
			{
				m_OnLButtonDownDelegate();
			}
		}

		public void OnLButtonUp()
		{
			if (m_OnLButtonUpDelegate != null)
			{
				m_OnLButtonUpDelegate();
			}
		}

		public void ShowDialog()
		{
			if (m_ShowDialogDelegate != null)
			{
				m_ShowDialogDelegate();
			}
		}

		public void HideDialog()
		{
			if (m_HideDialogDelegate != null)
			{
				m_HideDialogDelegate();
			}
		}

		public void EnumIndicator(string a, int b)
		{
			if (m_EnumIndicatorDelegate != null)
			{
				m_EnumIndicatorDelegate(a, b);
			}
		}

		public void EnumPriceStyle(string a, int b)
		{
			if (m_EnumPriceStyleDelegate != null)
			{
				m_EnumPriceStyleDelegate(a, b);
			}
		}

		public void Click()
		{
			if (m_ClickDelegate != null)
			{
				m_ClickDelegate();
			}
		}

		public void OnRButtonDown()
		{
			if (m_OnRButtonDownDelegate != null)
			{
				m_OnRButtonDownDelegate();
			}
		}

		public void OnRButtonUp()
		{
			if (m_OnRButtonUpDelegate != null)
			{
				m_OnRButtonUpDelegate();
			}
		}

		/// <summary>
		/// The three short arguments are forwarded as received. OnKeyUp and OnKeyDown follow the
		/// same three-short pattern.
		/// </summary>
		public void OnChar(short a, short b, short c)
		{
			if (m_OnCharDelegate != null)
			{
				m_OnCharDelegate(a, b, c);
			}
		}

		public void OnKeyUp(short a, short b, short c)
		{
			if (m_OnKeyUpDelegate != null)
			{
				m_OnKeyUpDelegate(a, b, c);
			}
		}

		/// <summary>
		/// The SeriesType enum value is passed straight through, with no check that it is a defined
		/// member.
		/// </summary>
		public void EnumSeries(string a, int b, SeriesType c)
		{
			if (m_EnumSeriesDelegate != null)
			{
				m_EnumSeriesDelegate(a, b, c);
			}
		}

		public void DialogCancel()
		{
			if (m_DialogCancelDelegate != null)
			{
				m_DialogCancelDelegate();
			}
		}

		public void SeriesMoved(string a, int b, int c)
		{
			if (m_SeriesMovedDelegate != null)
			{
				m_SeriesMovedDelegate(a, b, c);
			}
		}

		public void DoubleClick()
		{
			if (m_DoubleClickDelegate != null)
			{
				m_DoubleClickDelegate();
			}
		}

		/// <summary>
		/// Forwards a StudyType value and a string in that order. The handler gets the enum exactly
		/// as the caller supplied it.
		/// </summary>
		public void UserDrawingComplete(StudyType a, string b)
		{
			if (m_UserDrawingCompleteDelegate != null)
			{
				m_UserDrawingCompleteDelegate(a, b);
			}
		}

		public void CustomIndicatorNeedData(string a)
		{
			if (m_CustomIndicatorNeedDataDelegate != null)
			{
				m_CustomIndicatorNeedDataDelegate(a);
			}
		}

		public void OnBoxRButtonDown(int a, int b, int c)
		{
			if (m_OnBoxRButtonDownDelegate != null)
			{
				m_OnBoxRButtonDownDelegate(a, b, c);
			}
		}

		public void OnKeyDown(short a, short b, short c)
		{
			if (m_OnKeyDownDelegate != null)
			{
				m_OnKeyDownDelegate(a, b, c);
			}
		}

		/// <summary>
		/// The only method with a by-reference parameter. A handler that assigns to a changes the
		/// value the caller of KeyDown sees after return. For example, if the caller passes 5 and
		/// the handler sets it to 0, the caller reads 0. With a combined delegate, each handler
		/// sees the value left by the one before. With no handler, a comes back as passed.
		/// </summary>
		public void KeyDown(ref short a, short b)
		{
			if (m_KeyDownDelegate != null)
			{
				m_KeyDownDelegate(ref a, b);
			}
		}

		/// <summary>
		/// Unlike ItemLeftClick, the first parameter here is a plain int rather than ObjectType,
		/// and it is forwarded as an int. ItemLeftUp has the same shape.
		/// </summary>
		public void ItemLeftDown(int a, string b, int c, int d)
		{
			if (m_ItemLeftDownDelegate != null)
			{
				m_ItemLeftDownDelegate(a, b, c, d);
			}
		}

		/// <summary>
		/// No arguments, so the handler receives only the notification itself.
		/// </summary>
		public void ResizePanelComplete()
		{
			if (m_ResizePanelCompleteDelegate != null)
			{
				m_ResizePanelCompleteDelegate();
			}
		}

		public void ItemLeftUp(int a, string b, int c, int d)
		{
			if (m_ItemLeftUpDelegate != null)
			{
				m_ItemLeftUpDelegate(a, b, c, d);
			}
		}

		public void SeriesOvered(string a)
		{
			if (m_SeriesOveredDelegate != null)
			{
				m_SeriesOveredDelegate(a);
			}
		}

		/// <summary>
		/// Last forwarding method. Like the others, it invokes the handler synchronously on the
		/// caller's thread and returns once the handler finishes.
		/// </summary>
		public void EventLog(string a)
		{
			if (m_EventLogDelegate != null)
			{
				m_EventLogDelegate(a);
			}
		}

		/// <summary>
		/// Internal, so only code in the same assembly can construct a sink. The explicit
		/// assignments repeat the field defaults and leave a freshly built instance inert.
		/// </summary>
		internal _DStockChartXEvents_SinkHelper()
		{
			// The cookie starts at 0. Nothing later in this class updates it.
			m_dwCookie = 0;
			m_SelectSeriesDelegate = null;
			m_DeleteSeriesDelegate = null;
			m_MouseMoveDelegate = null;
			m_PaintDelegate = null;
			m_ScrollDelegate = null;
			m_ItemRightClickDelegate = null;
			m_ItemLeftClickDelegate = null;
			m_ItemDoubleClickDelegate = null;
			m_ItemMouseMoveDelegate = null;
			m_OnErrorDelegate = null;
			m_MouseEnterDelegate = null;
			m_MouseExitDelegate = null;
			m_ShowInfoPanelDelegate = null;
			m_ZoomDelegate = null;
			m_OnLButtonDownDelegate = null;
			m_OnLButtonUpDelegate = null;
			m_ShowDialogDelegate = null;
			m_HideDialogDelegate = null;
			m_EnumIndicatorDelegate = null;
			m_EnumPriceStyleDelegate = null;
			m_ClickDelegate = null;
			m_OnRButtonDownDelegate = null;
			m_OnRButtonUpDelegate = null;
			m_OnCharDelegate = null;
			m_OnKeyUpDelegate = null;
			m_EnumSeriesDelegate = null;
			m_DialogCancelDelegate = null;
			m_SeriesMovedDelegate = null;
			m_DoubleClickDelegate = null;
			m_UserDrawingCompleteDelegate = null;
			m_CustomIndicatorNeedDataDelegate = null;
			m_OnBoxRButtonDownDelegate = null;
			m_OnKeyDownDelegate = null;
			m_KeyDownDelegate = null;
			m_ItemLeftDownDelegate = null;
			m_ResizePanelCompleteDelegate = null;
			m_ItemLeftUpDelegate = null;
			m_SeriesOveredDelegate = null;
			m_EventLogDelegate = null;
		}
	}
}
