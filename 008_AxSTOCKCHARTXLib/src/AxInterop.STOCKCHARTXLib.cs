/*
 * Turns the chart control's COM event callbacks into calls on a .NET wrapper. Each
 * `_DStockChartXEvents_*Event` class stores one callback's parameters in public fields.
 * `AxStockChartXEventMulticaster` implements `STOCKCHARTXLib._DStockChartXEvents`. Each of its
 * methods copies the incoming parameters into a new argument object, or a fresh `System.EventArgs`
 * when the callback has no parameters, and passes it to the matching `RaiseOn...` method of the
 * parent. The parent is also passed as sender. The delegates at the end give handler signatures
 * typed to the argument classes. `KeyDown` is the one path that copies a value from the argument
 * object back to the caller.
 */
namespace AxSTOCKCHARTXLib
{


    /// <summary>
    /// Built once per `SelectSeries` callback from the series name as received. A null name stays
    /// null, because the constructor only assigns it.
    /// </summary>
    public class _DStockChartXEvents_SelectSeriesEvent
    {
        /// <summary>
        /// Public and writable, but the multicaster never reads it after raising, so a handler's
        /// change here does not reach the control.
        /// </summary>
        public string name;
        public _DStockChartXEvents_SelectSeriesEvent(string name)
        {
            this.name = name;
        }
    }

    /// <summary>
    /// Same shape as the select-series class, but only `DeleteSeries` creates it, so handlers can
    /// tell the two notifications apart by type.
    /// </summary>
    public class _DStockChartXEvents_DeleteSeriesEvent
    {
        public string name;
        public _DStockChartXEvents_DeleteSeriesEvent(string name)
        {
            this.name = name;
        }
    }

    /// <summary>
    /// Holds the pixel position together with the `record` value exactly as the control passes
    /// them. Nothing here checks ranges, so negative or out-of-panel values reach handlers
    /// unchanged.
    /// </summary>
    public class _DStockChartXEvents_MouseMoveEvent
    {
        public int x;
        public int y;
        public int record;
        public _DStockChartXEvents_MouseMoveEvent(int x, int y, int record)
        {
            this.x = x;
            this.y = y;
            this.record = record;
        }
    }

    /// <summary>
    /// Carries only the panel number from the `Paint` callback. No other drawing state travels with
    /// it.
    /// </summary>
    public class _DStockChartXEvents_PaintEvent
    {
        public int panel;
        public _DStockChartXEvents_PaintEvent(int panel)
        {
            this.panel = panel;
        }
    }

    /// <summary>
    /// The four click and move classes that follow all take `objectType` as the
    /// `STOCKCHARTXLib.ObjectType` enum. They differ from the left-down and left-up classes further
    /// on, which store it as a plain int.
    /// </summary>
    public class _DStockChartXEvents_ItemRightClickEvent
    {
        public STOCKCHARTXLib.ObjectType objectType;
        public string name;
        public int x;
        public int y;
        public _DStockChartXEvents_ItemRightClickEvent(STOCKCHARTXLib.ObjectType objectType, string name, int x, int y)
        {
            this.objectType = objectType;
            this.name = name;
            this.x = x;
            this.y = y;
        }
    }

    public class _DStockChartXEvents_ItemLeftClickEvent
    {
        public STOCKCHARTXLib.ObjectType objectType;
        public string name;
        public int x;
        public int y;
        public _DStockChartXEvents_ItemLeftClickEvent(STOCKCHARTXLib.ObjectType objectType, string name, int x, int y)
        {
            this.objectType = objectType;
            this.name = name;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// A double click is reported through its own class and raise method. No code here links it to
    /// the single left click that may come before it.
    /// </summary>
    public class _DStockChartXEvents_ItemDoubleClickEvent
    {
        public STOCKCHARTXLib.ObjectType objectType;
        public string name;
        public int x;
        public int y;
        public _DStockChartXEvents_ItemDoubleClickEvent(STOCKCHARTXLib.ObjectType objectType, string name, int x, int y)
        {
            this.objectType = objectType;
            this.name = name;
            this.x = x;
            this.y = y;
        }
    }

    public class _DStockChartXEvents_ItemMouseMoveEvent
    {
        public STOCKCHARTXLib.ObjectType objectType;
        public string name;
        public int x;
        public int y;
        public _DStockChartXEvents_ItemMouseMoveEvent(STOCKCHARTXLib.ObjectType objectType, string name, int x, int y)
        {
            this.objectType = objectType;
            this.name = name;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// The error text is passed through as received. The multicaster adds nothing to it, logs
    /// nothing and throws nothing.
    /// </summary>
    public class _DStockChartXEvents_OnErrorEvent
    {
        public string description;
        public _DStockChartXEvents_OnErrorEvent(string description)
        {
            this.description = description;
        }
    }

    /// <summary>
    /// Each `EnumIndicator` callback yields one of these. An enumeration that reports five
    /// indicators produces five objects and five raise calls, each holding one name and ID pair.
    /// </summary>
    public class _DStockChartXEvents_EnumIndicatorEvent
    {
        public string indicatorName;
        public int indicatorID;
        public _DStockChartXEvents_EnumIndicatorEvent(string indicatorName, int indicatorID)
        {
            this.indicatorName = indicatorName;
            this.indicatorID = indicatorID;
        }
    }

    /// <summary>
    /// Paired name and ID, filled the same way as the indicator enumeration class, but for price
    /// styles.
    /// </summary>
    public class _DStockChartXEvents_EnumPriceStyleEvent
    {
        public string priceStyleName;
        public int priceStyleID;
        public _DStockChartXEvents_EnumPriceStyleEvent(string priceStyleName, int priceStyleID)
        {
            this.priceStyleName = priceStyleName;
            this.priceStyleID = priceStyleID;
        }
    }

    /// <summary>
    /// The `OnChar`, `OnKeyUp` and `OnKeyDown` classes share these three short fields. They are
    /// copied without any decoding of the flags or repeat count.
    /// </summary>
    public class _DStockChartXEvents_OnCharEvent
    {
        public short nChar;
        public short nRepCnt;
        public short nFlags;
        public _DStockChartXEvents_OnCharEvent(short nChar, short nRepCnt, short nFlags)
        {
            this.nChar = nChar;
            this.nRepCnt = nRepCnt;
            this.nFlags = nFlags;
        }
    }

    public class _DStockChartXEvents_OnKeyUpEvent
    {
        public short nChar;
        public short nRepCnt;
        public short nFlags;
        public _DStockChartXEvents_OnKeyUpEvent(short nChar, short nRepCnt, short nFlags)
        {
            this.nChar = nChar;
            this.nRepCnt = nRepCnt;
            this.nFlags = nFlags;
        }
    }

    /// <summary>
    /// One instance per series reported, carrying its panel and its `SeriesType` value as received.
    /// </summary>
    public class _DStockChartXEvents_EnumSeriesEvent
    {
        public string name;
        public int panel;
        public STOCKCHARTXLib.SeriesType typeOfSeries;
        public _DStockChartXEvents_EnumSeriesEvent(string name, int panel, STOCKCHARTXLib.SeriesType typeOfSeries)
        {
            this.name = name;
            this.panel = panel;
            this.typeOfSeries = typeOfSeries;
        }
    }

    /// <summary>
    /// Both panel numbers are stored as given. Nothing checks that they differ or that either panel
    /// exists.
    /// </summary>
    public class _DStockChartXEvents_SeriesMovedEvent
    {
        public string name;
        public int fromPanel;
        public int toPanel;
        public _DStockChartXEvents_SeriesMovedEvent(string name, int fromPanel, int toPanel)
        {
            this.name = name;
            this.fromPanel = fromPanel;
            this.toPanel = toPanel;
        }
    }

    /// <summary>
    /// Pairs the study type enum with the drawing's name when the user finishes a drawing.
    /// </summary>
    public class _DStockChartXEvents_UserDrawingCompleteEvent
    {
        public STOCKCHARTXLib.StudyType studyType;
        public string name;
        public _DStockChartXEvents_UserDrawingCompleteEvent(STOCKCHARTXLib.StudyType studyType, string name)
        {
            this.studyType = studyType;
            this.name = name;
        }
    }

    /// <summary>
    /// Carries only the indicator name. Supplying the data is left to whatever handles the raised
    /// event.
    /// </summary>
    public class _DStockChartXEvents_CustomIndicatorNeedDataEvent
    {
        public string indicatorName;
        public _DStockChartXEvents_CustomIndicatorNeedDataEvent(string indicatorName)
        {
            this.indicatorName = indicatorName;
        }
    }

    /// <summary>
    /// Same three int fields as the mouse-move class, but the third is a panel number rather than a
    /// record. The constructor order is x, y, panel.
    /// </summary>
    public class _DStockChartXEvents_OnBoxRButtonDownEvent
    {
        public int x;
        public int y;
        public int panel;
        public _DStockChartXEvents_OnBoxRButtonDownEvent(int x, int y, int panel)
        {
            this.x = x;
            this.y = y;
            this.panel = panel;
        }
    }

    public class _DStockChartXEvents_OnKeyDownEvent
    {
        public short nChar;
        public short nRepCnt;
        public short nFlags;
        public _DStockChartXEvents_OnKeyDownEvent(short nChar, short nRepCnt, short nFlags)
        {
            this.nChar = nChar;
            this.nRepCnt = nRepCnt;
            this.nFlags = nFlags;
        }
    }

    /// <summary>
    /// The only argument class whose field is read back after raising: `keyCode` is copied out to
    /// the caller's ref parameter. `shift` is never read back.
    /// </summary>
    public class _DStockChartXEvents_KeyDownEvent
    {
        public short keyCode;
        public short shift;
        public _DStockChartXEvents_KeyDownEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }

    /// <summary>
    /// `objectType` is an int here, not the enum used by the other item classes. The multicaster
    /// passes the control's int straight through with no cast.
    /// </summary>
    public class _DStockChartXEvents_ItemLeftDownEvent
    {
        public int objectType;
        public string name;
        public int x;
        public int y;
        public _DStockChartXEvents_ItemLeftDownEvent(int objectType, string name, int x, int y)
        {
            this.objectType = objectType;
            this.name = name;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Mirrors the left-down class, including the int `objectType`.
    /// </summary>
    public class _DStockChartXEvents_ItemLeftUpEvent
    {
        public int objectType;
        public string name;
        public int x;
        public int y;
        public _DStockChartXEvents_ItemLeftUpEvent(int objectType, string name, int x, int y)
        {
            this.objectType = objectType;
            this.name = name;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Only the series name is recorded, with no position.
    /// </summary>
    public class _DStockChartXEvents_SeriesOveredEvent
    {
        public string name;
        public _DStockChartXEvents_SeriesOveredEvent(string name)
        {
            this.name = name;
        }
    }

    /// <summary>
    /// Holds one message string per `EventLog` callback.
    /// </summary>
    public class _DStockChartXEvents_EventLogEvent
    {
        public string message;
        public _DStockChartXEvents_EventLogEvent(string message)
        {
            this.message = message;
        }
    }

    /// <summary>
    /// With `ClassInterfaceType.None`, no class interface is generated for COM. COM clients reach
    /// this object only through the interfaces it implements, here `_DStockChartXEvents`.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxStockChartXEventMulticaster : STOCKCHARTXLib._DStockChartXEvents
    {
        /// <summary>
        /// Set once in the constructor and never changed. Every callback uses it as both the raise
        /// target and the sender. With a null parent, each callback would throw
        /// `NullReferenceException` on its first raise.
        /// </summary>
        private AxStockChartX parent;
        public AxStockChartXEventMulticaster(AxStockChartX parent)
        {
            this.parent = parent;
        }
        /// <summary>
        /// Every callback is virtual, so a subclass can override one to change or suppress
        /// forwarding for that event alone.
        /// </summary>
        public virtual void SelectSeries(string name)
        {
            _DStockChartXEvents_SelectSeriesEvent e = new _DStockChartXEvents_SelectSeriesEvent(name);
            // The raise call is an ordinary method call, so this callback returns to the control
            // only after `RaiseOnSelectSeries` returns.
            parent.RaiseOnSelectSeries(parent, e);
        }
        public virtual void DeleteSeries(string name)
        {
            _DStockChartXEvents_DeleteSeriesEvent e = new _DStockChartXEvents_DeleteSeriesEvent(name);
            parent.RaiseOnDeleteSeries(parent, e);
        }
        /// <summary>
        /// `MouseMove` goes to `RaiseOnMouseMoveEvent`, not a plain `RaiseOnMouseMove`.
        /// Raise-method names do not always follow the callback names, so each pairing must be kept
        /// as written.
        /// </summary>
        public virtual void MouseMove(int x, int y, int record)
        {
            _DStockChartXEvents_MouseMoveEvent e = new _DStockChartXEvents_MouseMoveEvent(x, y, record);
            parent.RaiseOnMouseMoveEvent(parent, e);
        }
        public virtual void Paint(int panel)
        {
            _DStockChartXEvents_PaintEvent e = new _DStockChartXEvents_PaintEvent(panel);
            parent.RaiseOnPaintEvent(parent, e);
        }
        /// <summary>
        /// A new `EventArgs` is allocated on every callback without data. Handlers therefore get a
        /// distinct object each time, even though it carries no fields.
        /// </summary>
        public virtual void Scroll()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnScroll(parent, e);
        }
        public virtual void ItemRightClick(STOCKCHARTXLib.ObjectType objectType, string name, int x, int y)
        {
            _DStockChartXEvents_ItemRightClickEvent e = new _DStockChartXEvents_ItemRightClickEvent(objectType, name, x, y);
            parent.RaiseOnItemRightClick(parent, e);
        }
        public virtual void ItemLeftClick(STOCKCHARTXLib.ObjectType objectType, string name, int x, int y)
        {
            _DStockChartXEvents_ItemLeftClickEvent e = new _DStockChartXEvents_ItemLeftClickEvent(objectType, name, x, y);
            parent.RaiseOnItemLeftClick(parent, e);
        }
        public virtual void ItemDoubleClick(STOCKCHARTXLib.ObjectType objectType, string name, int x, int y)
        {
            _DStockChartXEvents_ItemDoubleClickEvent e = new _DStockChartXEvents_ItemDoubleClickEvent(objectType, name, x, y);
            parent.RaiseOnItemDoubleClick(parent, e);
        }
        public virtual void ItemMouseMove(STOCKCHARTXLib.ObjectType objectType, string name, int x, int y)
        {
            _DStockChartXEvents_ItemMouseMoveEvent e = new _DStockChartXEvents_ItemMouseMoveEvent(objectType, name, x, y);
            parent.RaiseOnItemMouseMove(parent, e);
        }
        /// <summary>
        /// The description goes to `RaiseOnOnError`. The doubled "On" comes from the callback being
        /// named `OnError` itself.
        /// </summary>
        public virtual void OnError(string description)
        {
            _DStockChartXEvents_OnErrorEvent e = new _DStockChartXEvents_OnErrorEvent(description);
            parent.RaiseOnOnError(parent, e);
        }
        /// <summary>
        /// `MouseEnter` is raised through `RaiseOnMouseEnterEvent`, while the matching `MouseExit`
        /// below uses `RaiseOnMouseExit`.
        /// </summary>
        public virtual void MouseEnter()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnMouseEnterEvent(parent, e);
        }
        public virtual void MouseExit()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnMouseExit(parent, e);
        }
        public virtual void ShowInfoPanel()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnShowInfoPanel(parent, e);
        }
        public virtual void Zoom()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnZoom(parent, e);
        }
        /// <summary>
        /// The left and right button up and down callbacks carry no coordinates. Only the
        /// item-level and box callbacks pass positions.
        /// </summary>
        public virtual void OnLButtonDown()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnLButtonDown(parent, e);
        }
        public virtual void OnLButtonUp()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnLButtonUp(parent, e);
        }
        public virtual void ShowDialog()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnShowDialog(parent, e);
        }
        public virtual void HideDialog()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnHideDialog(parent, e);
        }
        /// <summary>
        /// Forwards each enumerated indicator as it arrives. The multicaster keeps no list, so
        /// collecting the full set is up to handlers.
        /// </summary>
        public virtual void EnumIndicator(string indicatorName, int indicatorID)
        {
            _DStockChartXEvents_EnumIndicatorEvent e = new _DStockChartXEvents_EnumIndicatorEvent(indicatorName, indicatorID);
            parent.RaiseOnEnumIndicator(parent, e);
        }
        public virtual void EnumPriceStyle(string priceStyleName, int priceStyleID)
        {
            _DStockChartXEvents_EnumPriceStyleEvent e = new _DStockChartXEvents_EnumPriceStyleEvent(priceStyleName, priceStyleID);
            parent.RaiseOnEnumPriceStyle(parent, e);
        }
        public virtual void Click()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnClickEvent(parent, e);
        }
        public virtual void OnRButtonDown()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnRButtonDown(parent, e);
        }
        public virtual void OnRButtonUp()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnRButtonUp(parent, e);
        }
        /// <summary>
        /// The three raw shorts are forwarded unchanged to `RaiseOnOnChar`. Handler edits to them
        /// are not returned.
        /// </summary>
        public virtual void OnChar(short nChar, short nRepCnt, short nFlags)
        {
            _DStockChartXEvents_OnCharEvent e = new _DStockChartXEvents_OnCharEvent(nChar, nRepCnt, nFlags);
            parent.RaiseOnOnChar(parent, e);
        }
        public virtual void OnKeyUp(short nChar, short nRepCnt, short nFlags)
        {
            _DStockChartXEvents_OnKeyUpEvent e = new _DStockChartXEvents_OnKeyUpEvent(nChar, nRepCnt, nFlags);
            parent.RaiseOnOnKeyUp(parent, e);
        }
        /// <summary>
        /// Raised through `RaiseOnEnumSeriesEvent`, again with an "Event" suffix that the callback
        /// name lacks.
        /// </summary>
        public virtual void EnumSeries(string name, int panel, STOCKCHARTXLib.SeriesType typeOfSeries)
        {
            _DStockChartXEvents_EnumSeriesEvent e = new _DStockChartXEvents_EnumSeriesEvent(name, panel, typeOfSeries);
            parent.RaiseOnEnumSeriesEvent(parent, e);
        }
        public virtual void DialogCancel()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDialogCancel(parent, e);
        }
        /// <summary>
        /// Passes the series name with its source and destination panels, in that order.
        /// </summary>
        public virtual void SeriesMoved(string name, int fromPanel, int toPanel)
        {
            _DStockChartXEvents_SeriesMovedEvent e = new _DStockChartXEvents_SeriesMovedEvent(name, fromPanel, toPanel);
            parent.RaiseOnSeriesMoved(parent, e);
        }
        public virtual void DoubleClick()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDoubleClickEvent(parent, e);
        }
        /// <summary>
        /// Raised after the user finishes a drawing, carrying its study type and name.
        /// </summary>
        public virtual void UserDrawingComplete(STOCKCHARTXLib.StudyType studyType, string name)
        {
            _DStockChartXEvents_UserDrawingCompleteEvent e = new _DStockChartXEvents_UserDrawingCompleteEvent(studyType, name);
            parent.RaiseOnUserDrawingComplete(parent, e);
        }
        /// <summary>
        /// Only the indicator name is passed. The callback returns nothing, so the control learns
        /// of any response only through other calls made by handlers.
        /// </summary>
        public virtual void CustomIndicatorNeedData(string indicatorName)
        {
            _DStockChartXEvents_CustomIndicatorNeedDataEvent e = new _DStockChartXEvents_CustomIndicatorNeedDataEvent(indicatorName);
            parent.RaiseOnCustomIndicatorNeedData(parent, e);
        }
        public virtual void OnBoxRButtonDown(int x, int y, int panel)
        {
            _DStockChartXEvents_OnBoxRButtonDownEvent e = new _DStockChartXEvents_OnBoxRButtonDownEvent(x, y, panel);
            parent.RaiseOnOnBoxRButtonDown(parent, e);
        }
        /// <summary>
        /// `OnKeyDown` is separate from `KeyDown` below. It takes three shorts by value and returns
        /// nothing to the control.
        /// </summary>
        public virtual void OnKeyDown(short nChar, short nRepCnt, short nFlags)
        {
            _DStockChartXEvents_OnKeyDownEvent e = new _DStockChartXEvents_OnKeyDownEvent(nChar, nRepCnt, nFlags);
            parent.RaiseOnOnKeyDown(parent, e);
        }
        /// <summary>
        /// `keyCode` is by ref, so a handler can replace it. For example, a control passing 65 gets
        /// 0 back if a handler sets `e.keyCode` to 0. With no change, 65 is copied back as is.
        /// </summary>
        public virtual void KeyDown(ref short keyCode, short shift)
        {
            _DStockChartXEvents_KeyDownEvent e = new _DStockChartXEvents_KeyDownEvent(keyCode, shift);
            parent.RaiseOnKeyDownEvent(parent, e);
            // This must run after the raise so that the handler's value is the one written back.
            // Moved before the raise, it would always return the original code.
            keyCode = e.keyCode;
        }
        /// <summary>
        /// The int `objectType` is forwarded as received, matching the int field of
        /// `_DStockChartXEvents_ItemLeftDownEvent`.
        /// </summary>
        public virtual void ItemLeftDown(int objectType, string name, int x, int y)
        {
            _DStockChartXEvents_ItemLeftDownEvent e = new _DStockChartXEvents_ItemLeftDownEvent(objectType, name, x, y);
            parent.RaiseOnItemLeftDown(parent, e);
        }
        /// <summary>
        /// Signals that a panel resize has finished. No panel number or size is passed.
        /// </summary>
        public virtual void ResizePanelComplete()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnResizePanelComplete(parent, e);
        }
        /// <summary>
        /// Same path as `ItemLeftDown`, ending in `RaiseOnItemLeftUp`.
        /// </summary>
        public virtual void ItemLeftUp(int objectType, string name, int x, int y)
        {
            _DStockChartXEvents_ItemLeftUpEvent e = new _DStockChartXEvents_ItemLeftUpEvent(objectType, name, x, y);
            parent.RaiseOnItemLeftUp(parent, e);
        }
        /// <summary>
        /// Forwards the name of the series reported by the control.
        /// </summary>
        public virtual void SeriesOvered(string name)
        {
            _DStockChartXEvents_SeriesOveredEvent e = new _DStockChartXEvents_SeriesOveredEvent(name);
            parent.RaiseOnSeriesOvered(parent, e);
        }
        /// <summary>
        /// Forwards each log message from the control as a separate raise.
        /// </summary>
        public virtual void EventLog(string message)
        {
            _DStockChartXEvents_EventLogEvent e = new _DStockChartXEvents_EventLogEvent(message);
            parent.RaiseOnEventLog(parent, e);
        }
    }


        /// <summary>
        /// One handler delegate exists for each argument class above. None derives from
        /// `System.EventArgs`, so the signatures name these classes directly. Callbacks without
        /// data use `System.EventArgs` and declare no delegate here.
        /// </summary>
        public delegate void _DStockChartXEvents_CustomIndicatorNeedDataEventHandler(object sender, _DStockChartXEvents_CustomIndicatorNeedDataEvent e);
    public delegate void _DStockChartXEvents_DeleteSeriesEventHandler(object sender, _DStockChartXEvents_DeleteSeriesEvent e);
    public delegate void _DStockChartXEvents_EnumIndicatorEventHandler(object sender, _DStockChartXEvents_EnumIndicatorEvent e);
    public delegate void _DStockChartXEvents_EnumPriceStyleEventHandler(object sender, _DStockChartXEvents_EnumPriceStyleEvent e);
    public delegate void _DStockChartXEvents_EnumSeriesEventHandler(object sender, _DStockChartXEvents_EnumSeriesEvent e);
    public delegate void _DStockChartXEvents_EventLogEventHandler(object sender, _DStockChartXEvents_EventLogEvent e);
    public delegate void _DStockChartXEvents_ItemDoubleClickEventHandler(object sender, _DStockChartXEvents_ItemDoubleClickEvent e);
    public delegate void _DStockChartXEvents_ItemLeftClickEventHandler(object sender, _DStockChartXEvents_ItemLeftClickEvent e);
    public delegate void _DStockChartXEvents_ItemLeftDownEventHandler(object sender, _DStockChartXEvents_ItemLeftDownEvent e);
    public delegate void _DStockChartXEvents_ItemLeftUpEventHandler(object sender, _DStockChartXEvents_ItemLeftUpEvent e);
    public delegate void _DStockChartXEvents_ItemMouseMoveEventHandler(object sender, _DStockChartXEvents_ItemMouseMoveEvent e);
    public delegate void _DStockChartXEvents_ItemRightClickEventHandler(object sender, _DStockChartXEvents_ItemRightClickEvent e);
    /// <summary>
    /// Handlers of this type receive the same object whose `keyCode` `KeyDown` copies back, so
    /// assigning to `e.keyCode` here changes the value returned to the control.
    /// </summary>
    public delegate void _DStockChartXEvents_KeyDownEventHandler(object sender, _DStockChartXEvents_KeyDownEvent e);
    public delegate void _DStockChartXEvents_MouseMoveEventHandler(object sender, _DStockChartXEvents_MouseMoveEvent e);
    public delegate void _DStockChartXEvents_OnBoxRButtonDownEventHandler(object sender, _DStockChartXEvents_OnBoxRButtonDownEvent e);
    public delegate void _DStockChartXEvents_OnCharEventHandler(object sender, _DStockChartXEvents_OnCharEvent e);
    public delegate void _DStockChartXEvents_OnErrorEventHandler(object sender, _DStockChartXEvents_OnErrorEvent e);
    public delegate void _DStockChartXEvents_OnKeyDownEventHandler(object sender, _DStockChartXEvents_OnKeyDownEvent e);
    public delegate void _DStockChartXEvents_OnKeyUpEventHandler(object sender, _DStockChartXEvents_OnKeyUpEvent e);
    public delegate void _DStockChartXEvents_PaintEventHandler(object sender, _DStockChartXEvents_PaintEvent e);
    public delegate void _DStockChartXEvents_SelectSeriesEventHandler(object sender, _DStockChartXEvents_SelectSeriesEvent e);
    public delegate void _DStockChartXEvents_SeriesMovedEventHandler(object sender, _DStockChartXEvents_SeriesMovedEvent e);
    public delegate void _DStockChartXEvents_SeriesOveredEventHandler(object sender, _DStockChartXEvents_SeriesOveredEvent e);
    /// <summary>
    /// Last of the delegates. It pairs with the user-drawing-complete argument class, whose
    /// `studyType` and `name` fields handlers read.
    /// </summary>
    public delegate void _DStockChartXEvents_UserDrawingCompleteEventHandler(object sender, _DStockChartXEvents_UserDrawingCompleteEvent e);
}
