/*
 * Hosts the chart control on a Windows Form and turns its callbacks into ordinary .NET events.
 * AxHost creates the control from its class id. AttachInterfaces then keeps the control's dispatch
 * interface in ocx, CreateSink connects a multicaster object to the control's event source through
 * that interface, and DetachSink breaks the connection. Each event has an internal RaiseOn method
 * that passes sender and arguments straight to the subscribed handlers. An exception in any of the
 * three hookup steps is caught and dropped.
 */
namespace AxSTOCKCHARTXLib
{
    /// <summary>
    /// Windows Forms wrapper of the chart control: hosts it through AxHost by its CLSID and relays
    /// the control's events, which reach it through AxStockChartXEventMulticaster, as .NET events.
    /// </summary>
    [System.Windows.Forms.AxHost.Clsid("{89d9aaaf-dc4f-4f72-acf3-d2edb8644a44}")]
    public class AxStockChartX : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Set by AttachInterfaces. It stays null when GetOcx returns null, or when the cast fails
        /// and its exception is caught.
        /// </summary>
        private STOCKCHARTXLib._DStockChartX ocx;
        /// <summary>
        /// The object registered as the event sink, created in CreateSink with a reference to this
        /// host.
        /// </summary>
        private AxStockChartXEventMulticaster eventMulticaster;
        /// <summary>
        /// Holds the connection made in CreateSink, which DetachSink uses to disconnect; it stays
        /// null if the connection could not be made.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Passes the same class id as the Clsid attribute to AxHost, which creates the control
        /// from it.
        /// </summary>
        public AxStockChartX() : base("89d9aaaf-dc4f-4f72-acf3-d2edb8644a44")
        {
        }

        protected override void CreateSink()
        {
            // Needs the ocx set by AttachInterfaces. ConnectionPointCookie finds the connection
            // point for _DStockChartXEvents on that object and connects the multicaster to it.
            // When ocx is null or the point is missing, the exception is caught and no events
            // arrive.
            try
            {
                eventMulticaster = new AxStockChartXEventMulticaster(this);
                cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(STOCKCHARTXLib._DStockChartXEvents));
            }
            catch (System.Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                // If CreateSink never set the cookie, this throws a NullReferenceException that
                // the catch absorbs, so detaching goes through either way.
                cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                // GetOcx returns the underlying control object once AxHost has created it; the
                // cast gives typed access to the members of its dispatch interface.
                ocx = (STOCKCHARTXLib._DStockChartX)GetOcx();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Passes the control's own argument object to handlers, as do the other typed events
        /// below. The events declared with System.EventHandler take a System.EventArgs in place of
        /// a chart-specific argument type.
        /// </summary>
        public event _DStockChartXEvents_SelectSeriesEventHandler SelectSeries;

        /// <summary>
        /// With no subscribers the event field is null and nothing runs. Otherwise each handler
        /// runs on the calling thread in the order it subscribed, and an exception from one stops
        /// the rest and returns to the caller.
        /// </summary>
        internal void RaiseOnSelectSeries(object sender, _DStockChartXEvents_SelectSeriesEvent e)
        {
            if (SelectSeries != null)
            {
                SelectSeries(sender, e);
            }
        }

        public event _DStockChartXEvents_DeleteSeriesEventHandler DeleteSeries;

        internal void RaiseOnDeleteSeries(object sender, _DStockChartXEvents_DeleteSeriesEvent e)
        {
            if (DeleteSeries != null)
            {
                DeleteSeries(sender, e);
            }
        }

        /// <summary>
        /// Separate from the MouseMove event that AxHost inherits from Control; subscribing to one
        /// does not deliver the other.
        /// </summary>
        public event _DStockChartXEvents_MouseMoveEventHandler MouseMoveEvent;

        internal void RaiseOnMouseMoveEvent(object sender, _DStockChartXEvents_MouseMoveEvent e)
        {
            if (MouseMoveEvent != null)
            {
                MouseMoveEvent(sender, e);
            }
        }

        /// <summary>
        /// Separate from the inherited Control.Paint, in the same way as MouseMoveEvent.
        /// </summary>
        public event _DStockChartXEvents_PaintEventHandler PaintEvent;

        internal void RaiseOnPaintEvent(object sender, _DStockChartXEvents_PaintEvent e)
        {
            if (PaintEvent != null)
            {
                PaintEvent(sender, e);
            }
        }

        /// <summary>
        /// Declared with EventHandler, so handlers get no scroll-specific argument type.
        /// </summary>
        public event System.EventHandler Scroll;

        internal void RaiseOnScroll(object sender, System.EventArgs e)
        {
            if (Scroll != null)
            {
                Scroll(sender, e);
            }
        }

        public event _DStockChartXEvents_ItemRightClickEventHandler ItemRightClick;

        internal void RaiseOnItemRightClick(object sender, _DStockChartXEvents_ItemRightClickEvent e)
        {
            if (ItemRightClick != null)
            {
                ItemRightClick(sender, e);
            }
        }

        public event _DStockChartXEvents_ItemLeftClickEventHandler ItemLeftClick;

        internal void RaiseOnItemLeftClick(object sender, _DStockChartXEvents_ItemLeftClickEvent e)
        {
            if (ItemLeftClick != null)
            {
                ItemLeftClick(sender, e);
            }
        }

        public event _DStockChartXEvents_ItemDoubleClickEventHandler ItemDoubleClick;

        internal void RaiseOnItemDoubleClick(object sender, _DStockChartXEvents_ItemDoubleClickEvent e)
        {
            if (ItemDoubleClick != null)
            {
                ItemDoubleClick(sender, e);
            }
        }

        public event _DStockChartXEvents_ItemMouseMoveEventHandler ItemMouseMove;

        internal void RaiseOnItemMouseMove(object sender, _DStockChartXEvents_ItemMouseMoveEvent e)
        {
            if (ItemMouseMove != null)
            {
                ItemMouseMove(sender, e);
            }
        }

        /// <summary>
        /// The event name already starts with On, which gives its raise method the doubled name
        /// RaiseOnOnError. OnLButtonDown, OnChar, OnKeyDown and the other On events are named the
        /// same way.
        /// </summary>
        public event _DStockChartXEvents_OnErrorEventHandler OnError;

        internal void RaiseOnOnError(object sender, _DStockChartXEvents_OnErrorEvent e)
        {
            if (OnError != null)
            {
                OnError(sender, e);
            }
        }

        /// <summary>
        /// Separate from Control.MouseEnter. MouseExit below has no inherited event of the same
        /// name.
        /// </summary>
        public event System.EventHandler MouseEnterEvent;

        internal void RaiseOnMouseEnterEvent(object sender, System.EventArgs e)
        {
            if (MouseEnterEvent != null)
            {
                MouseEnterEvent(sender, e);
            }
        }

        public event System.EventHandler MouseExit;

        internal void RaiseOnMouseExit(object sender, System.EventArgs e)
        {
            if (MouseExit != null)
            {
                MouseExit(sender, e);
            }
        }

        public event System.EventHandler ShowInfoPanel;

        internal void RaiseOnShowInfoPanel(object sender, System.EventArgs e)
        {
            if (ShowInfoPanel != null)
            {
                ShowInfoPanel(sender, e);
            }
        }

        public event System.EventHandler Zoom;

        internal void RaiseOnZoom(object sender, System.EventArgs e)
        {
            if (Zoom != null)
            {
                Zoom(sender, e);
            }
        }

        public event System.EventHandler OnLButtonDown;

        /// <summary>
        /// The sender is passed on unchanged from the caller, so handlers should not assume it is
        /// this host.
        /// </summary>
        internal void RaiseOnOnLButtonDown(object sender, System.EventArgs e)
        {
            if (OnLButtonDown != null)
            {
                OnLButtonDown(sender, e);
            }
        }

        public event System.EventHandler OnLButtonUp;

        internal void RaiseOnOnLButtonUp(object sender, System.EventArgs e)
        {
            if (OnLButtonUp != null)
            {
                OnLButtonUp(sender, e);
            }
        }

        public event System.EventHandler ShowDialog;

        internal void RaiseOnShowDialog(object sender, System.EventArgs e)
        {
            if (ShowDialog != null)
            {
                ShowDialog(sender, e);
            }
        }

        public event System.EventHandler HideDialog;

        internal void RaiseOnHideDialog(object sender, System.EventArgs e)
        {
            if (HideDialog != null)
            {
                HideDialog(sender, e);
            }
        }

        public event _DStockChartXEvents_EnumIndicatorEventHandler EnumIndicator;

        internal void RaiseOnEnumIndicator(object sender, _DStockChartXEvents_EnumIndicatorEvent e)
        {
            if (EnumIndicator != null)
            {
                EnumIndicator(sender, e);
            }
        }

        public event _DStockChartXEvents_EnumPriceStyleEventHandler EnumPriceStyle;

        internal void RaiseOnEnumPriceStyle(object sender, _DStockChartXEvents_EnumPriceStyleEvent e)
        {
            if (EnumPriceStyle != null)
            {
                EnumPriceStyle(sender, e);
            }
        }

        /// <summary>
        /// ClickEvent and DoubleClickEvent stay apart from Control's Click and DoubleClick, which
        /// this host also inherits.
        /// </summary>
        public event System.EventHandler ClickEvent;

        internal void RaiseOnClickEvent(object sender, System.EventArgs e)
        {
            if (ClickEvent != null)
            {
                ClickEvent(sender, e);
            }
        }

        public event System.EventHandler OnRButtonDown;

        internal void RaiseOnOnRButtonDown(object sender, System.EventArgs e)
        {
            if (OnRButtonDown != null)
            {
                OnRButtonDown(sender, e);
            }
        }

        public event System.EventHandler OnRButtonUp;

        internal void RaiseOnOnRButtonUp(object sender, System.EventArgs e)
        {
            if (OnRButtonUp != null)
            {
                OnRButtonUp(sender, e);
            }
        }

        public event _DStockChartXEvents_OnCharEventHandler OnChar;

        internal void RaiseOnOnChar(object sender, _DStockChartXEvents_OnCharEvent e)
        {
            if (OnChar != null)
            {
                OnChar(sender, e);
            }
        }

        public event _DStockChartXEvents_OnKeyUpEventHandler OnKeyUp;

        internal void RaiseOnOnKeyUp(object sender, _DStockChartXEvents_OnKeyUpEvent e)
        {
            if (OnKeyUp != null)
            {
                OnKeyUp(sender, e);
            }
        }

        public event _DStockChartXEvents_EnumSeriesEventHandler EnumSeriesEvent;

        internal void RaiseOnEnumSeriesEvent(object sender, _DStockChartXEvents_EnumSeriesEvent e)
        {
            if (EnumSeriesEvent != null)
            {
                EnumSeriesEvent(sender, e);
            }
        }

        public event System.EventHandler DialogCancel;

        internal void RaiseOnDialogCancel(object sender, System.EventArgs e)
        {
            if (DialogCancel != null)
            {
                DialogCancel(sender, e);
            }
        }

        public event _DStockChartXEvents_SeriesMovedEventHandler SeriesMoved;

        internal void RaiseOnSeriesMoved(object sender, _DStockChartXEvents_SeriesMovedEvent e)
        {
            if (SeriesMoved != null)
            {
                SeriesMoved(sender, e);
            }
        }

        public event System.EventHandler DoubleClickEvent;

        internal void RaiseOnDoubleClickEvent(object sender, System.EventArgs e)
        {
            if (DoubleClickEvent != null)
            {
                DoubleClickEvent(sender, e);
            }
        }

        public event _DStockChartXEvents_UserDrawingCompleteEventHandler UserDrawingComplete;

        internal void RaiseOnUserDrawingComplete(object sender, _DStockChartXEvents_UserDrawingCompleteEvent e)
        {
            if (UserDrawingComplete != null)
            {
                UserDrawingComplete(sender, e);
            }
        }

        /// <summary>
        /// The raise method returns nothing, so a value a handler supplies can reach the control
        /// only through the argument object e it shares with the caller.
        /// </summary>
        public event _DStockChartXEvents_CustomIndicatorNeedDataEventHandler CustomIndicatorNeedData;

        internal void RaiseOnCustomIndicatorNeedData(object sender, _DStockChartXEvents_CustomIndicatorNeedDataEvent e)
        {
            if (CustomIndicatorNeedData != null)
            {
                CustomIndicatorNeedData(sender, e);
            }
        }

        public event _DStockChartXEvents_OnBoxRButtonDownEventHandler OnBoxRButtonDown;

        internal void RaiseOnOnBoxRButtonDown(object sender, _DStockChartXEvents_OnBoxRButtonDownEvent e)
        {
            if (OnBoxRButtonDown != null)
            {
                OnBoxRButtonDown(sender, e);
            }
        }

        public event _DStockChartXEvents_OnKeyDownEventHandler OnKeyDown;

        internal void RaiseOnOnKeyDown(object sender, _DStockChartXEvents_OnKeyDownEvent e)
        {
            if (OnKeyDown != null)
            {
                OnKeyDown(sender, e);
            }
        }

        /// <summary>
        /// Has its own argument type and is separate from both Control.KeyDown and the OnKeyDown
        /// event above.
        /// </summary>
        public event _DStockChartXEvents_KeyDownEventHandler KeyDownEvent;

        internal void RaiseOnKeyDownEvent(object sender, _DStockChartXEvents_KeyDownEvent e)
        {
            if (KeyDownEvent != null)
            {
                KeyDownEvent(sender, e);
            }
        }

        public event _DStockChartXEvents_ItemLeftDownEventHandler ItemLeftDown;

        internal void RaiseOnItemLeftDown(object sender, _DStockChartXEvents_ItemLeftDownEvent e)
        {
            if (ItemLeftDown != null)
            {
                ItemLeftDown(sender, e);
            }
        }

        public event System.EventHandler ResizePanelComplete;

        internal void RaiseOnResizePanelComplete(object sender, System.EventArgs e)
        {
            if (ResizePanelComplete != null)
            {
                ResizePanelComplete(sender, e);
            }
        }

        public event _DStockChartXEvents_ItemLeftUpEventHandler ItemLeftUp;

        internal void RaiseOnItemLeftUp(object sender, _DStockChartXEvents_ItemLeftUpEvent e)
        {
            if (ItemLeftUp != null)
            {
                ItemLeftUp(sender, e);
            }
        }

        public event _DStockChartXEvents_SeriesOveredEventHandler SeriesOvered;

        internal void RaiseOnSeriesOvered(object sender, _DStockChartXEvents_SeriesOveredEvent e)
        {
            if (SeriesOvered != null)
            {
                SeriesOvered(sender, e);
            }
        }

        /// <summary>
        /// Each event in this class pairs a public event with an internal raise method named
        /// RaiseOn plus the event's name. A new control event therefore needs both members in that
        /// shape.
        /// </summary>
        public event _DStockChartXEvents_EventLogEventHandler EventLog;

        internal void RaiseOnEventLog(object sender, _DStockChartXEvents_EventLogEvent e)
        {
            if (EventLog != null)
            {
                EventLog(sender, e);
            }
        }
    }
}
