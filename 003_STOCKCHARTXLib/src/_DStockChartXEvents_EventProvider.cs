using System;
using Microsoft.Win32;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

using System.Collections;

namespace STOCKCHARTXLib
{
    #region Event Provider Class
    /// <summary>
    /// _DStockChartXEvents_EventProvider is a class that implements the _DStockChartXEvents_Event interface.
    /// </summary>
    internal sealed partial class _DStockChartXEvents_EventProvider : _DStockChartXEvents_Event, IDisposable
    {
        #region Implementation

        /// <summary>
        /// Connection point container object.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer = null;
        /// <summary>
        /// Array of event sinks.
        /// </summary>
        private ArrayList m_aEventSinkHelpers = null;
        /// <summary>
        /// Connection point.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint = null;
        /// <summary>
        /// Initialize event provider.
        /// </summary>
        private void Init()
        {
            // Init runs only under the provider lock, from an add method, whenever
            // m_ConnectionPoint is null. FindConnectionPoint throws if the container has no point
            // for the IID. In that case the list is not created and m_ConnectionPoint stays null.
            IConnectionPoint pConnectionPoint = null;
            // This is the IID passed to FindConnectionPoint to pick the outgoing interface on the
            // container. It must match the interface the sink helper implements, or Advise on the
            // returned point will fail.
            Guid guid = new Guid("6005828E-C667-45E2-B533-71090FEA9B7A");

            //Find connection point
            m_ConnectionPointContainer.FindConnectionPoint(ref guid, out pConnectionPoint);
            //Get actual connection point type
            m_ConnectionPoint = (IConnectionPoint)pConnectionPoint;
            //Create event sink helpers array
            m_aEventSinkHelpers = new ArrayList();
        }
        #endregion

        #region SelectSeries
        /// <summary>
        /// Adds a new event handler for SelectSeries.
        /// </summary>
        public void add_SelectSeries(_DStockChartXEvents_SelectSeriesEventHandler handler)
        {
            // The lock makes Init, Advise and the list insert one step. Otherwise two first
            // subscriptions could both see a null connection point and both call Init.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Zero is a placeholder only. Advise's out parameter always replaces it before it
                // is stored. If Advise throws, the helper is never added to the list.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only the SelectSeries field is set on this helper. remove_SelectSeries finds the
                // helper by this field, so each subscription has its own helper and cookie.
                pSinkHelper.m_SelectSeriesDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for SelectSeries.
        /// </summary>
        public void remove_SelectSeries(_DStockChartXEvents_SelectSeriesEventHandler handler)
        {
            // This takes the same lock as every add method, so a removal never sees a half-built
            // helper or a connection point that Init is still setting up.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_SelectSeriesDelegate != null && pSinkHelper.m_SelectSeriesDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // Releases the connection point only when the list held one helper
                                // before RemoveAt, so it is now empty. With three helpers, nCount
                                // is 3, two stay subscribed, and the connection is kept. Nulling
                                // it makes the next add of any event run Init again.
                                m_ConnectionPoint = null;
                                // A null list returns the provider to its starting state. Later
                                // removals skip straight out until an add calls Init and builds a
                                // fresh list.
                                m_aEventSinkHelpers = null;
                            }
                            // The break is required. After RemoveAt the list is one shorter than
                            // nCount, so another pass could index past the end, and after a
                            // release the list is null. Only the first matching helper is removed,
                            // so a handler added twice needs two removals.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region DeleteSeries
        /// <summary>
        /// Adds a new event handler for DeleteSeries.
        /// </summary>
        public void add_DeleteSeries(_DStockChartXEvents_DeleteSeriesEventHandler handler)
        {
            // Under the lock, the first DeleteSeries subscriber may run Init before Advise uses
            // the connection point.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise fills this with the cookie that remove_DeleteSeries later hands to
                // Unadvise.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // remove_DeleteSeries matches on this field alone, so it is the only delegate set
                // on the helper.
                pSinkHelper.m_DeleteSeriesDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for DeleteSeries.
        /// </summary>
        public void remove_DeleteSeries(_DStockChartXEvents_DeleteSeriesEventHandler handler)
        {
            // Shares the lock with all add and remove methods, keeping the list and the connection
            // point in step.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_DeleteSeriesDelegate != null && pSinkHelper.m_DeleteSeriesDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The list was emptied by this DeleteSeries removal. Drop the
                                // connection point so the next add calls Init.
                                m_ConnectionPoint = null;
                                // A null list makes every remove method skip its search until an
                                // add rebuilds the list.
                                m_aEventSinkHelpers = null;
                            }
                            // Stop after the first DeleteSeries match, because nCount no longer
                            // matches the shortened or nulled list.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region MouseMove
        /// <summary>
        /// Adds a new event handler for MouseMove.
        /// </summary>
        public void add_MouseMove(_DStockChartXEvents_MouseMoveEventHandler handler)
        {
            // A MouseMove subscription may be the first one, in which case Init runs inside this
            // lock.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is overwritten by Advise. The stored cookie is what later detaches this
                // MouseMove helper.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Setting only the MouseMove field ties this helper to one handler for removal.
                pSinkHelper.m_MouseMoveDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for MouseMove.
        /// </summary>
        public void remove_MouseMove(_DStockChartXEvents_MouseMoveEventHandler handler)
        {
            // The same lock guards the list, so a MouseMove removal cannot overlap an add on
            // another thread.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_MouseMoveDelegate != null && pSinkHelper.m_MouseMoveDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // nCount counted the list before RemoveAt. A value of 1 means this
                                // MouseMove helper was the last one.
                                m_ConnectionPoint = null;
                                // Nulling the list makes later removals no-ops until the next add
                                // calls Init.
                                m_aEventSinkHelpers = null;
                            }
                            // Only one MouseMove helper is removed per call. Any duplicate
                            // subscription stays advised.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region Paint
        /// <summary>
        /// Adds a new event handler for Paint.
        /// </summary>
        public void add_Paint(_DStockChartXEvents_PaintEventHandler handler)
        {
            // The lock lets a Paint subscription run Init, Advise and the list insert without
            // interference.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This starts at zero but is always replaced by the cookie Advise returns.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // remove_Paint compares against this field with Equals, which for delegates
                // compares target and method.
                pSinkHelper.m_PaintDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for Paint.
        /// </summary>
        public void remove_Paint(_DStockChartXEvents_PaintEventHandler handler)
        {
            // Paint removal takes the provider lock like every other add and remove.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_PaintDelegate != null && pSinkHelper.m_PaintDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The last helper is gone. Releasing the connection point forces a
                                // fresh Init on the next add.
                                m_ConnectionPoint = null;
                                // With the list null, a later remove call leaves at the null
                                // check.
                                m_aEventSinkHelpers = null;
                            }
                            // Leaves after the first Paint match, because the loop bound is stale
                            // after RemoveAt.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region Scroll
        /// <summary>
        /// Adds a new event handler for Scroll.
        /// </summary>
        public void add_Scroll(_DStockChartXEvents_ScrollEventHandler handler)
        {
            // Scroll subscribers share one connection point, and the first of them creates it
            // through Init.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is replaced by the Advise cookie for this Scroll helper.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only the Scroll delegate is stored here, and that is what the removal search
                // looks for.
                pSinkHelper.m_ScrollDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for Scroll.
        /// </summary>
        public void remove_Scroll(_DStockChartXEvents_ScrollEventHandler handler)
        {
            // The lock keeps Scroll removal from racing with Init or Advise in an add method.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ScrollDelegate != null && pSinkHelper.m_ScrollDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The condition is true only when this Scroll helper was the sole
                                // entry, so no sinks remain advised.
                                m_ConnectionPoint = null;
                                // The next add creates a new list in Init, so dropping this one
                                // loses nothing.
                                m_aEventSinkHelpers = null;
                            }
                            // The break avoids indexing a list that has shrunk by one or become
                            // null.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region ItemRightClick
        /// <summary>
        /// Adds a new event handler for ItemRightClick.
        /// </summary>
        public void add_ItemRightClick(_DStockChartXEvents_ItemRightClickEventHandler handler)
        {
            // An ItemRightClick add runs Init only when no connection point is held.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This value is discarded. Advise writes the real cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // The helper carries just this ItemRightClick delegate, which
                // remove_ItemRightClick matches on.
                pSinkHelper.m_ItemRightClickDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for ItemRightClick.
        /// </summary>
        public void remove_ItemRightClick(_DStockChartXEvents_ItemRightClickEventHandler handler)
        {
            // The provider lock is held while the helper list is searched and changed.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ItemRightClickDelegate != null && pSinkHelper.m_ItemRightClickDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // A count of 1 before removal means the list is empty now, so the
                                // connection point is released and cleared.
                                m_ConnectionPoint = null;
                                // The null list marks the fully detached state that Init leaves.
                                m_aEventSinkHelpers = null;
                            }
                            // A handler subscribed twice to ItemRightClick needs two removals,
                            // because the search stops here.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region ItemLeftClick
        /// <summary>
        /// Adds a new event handler for ItemLeftClick.
        /// </summary>
        public void add_ItemLeftClick(_DStockChartXEvents_ItemLeftClickEventHandler handler)
        {
            // Within the lock, ItemLeftClick setup sees a consistent connection point and list.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise replaces this placeholder with the ItemLeftClick helper's cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only the ItemLeftClick field is assigned on this helper.
                pSinkHelper.m_ItemLeftClickDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for ItemLeftClick.
        /// </summary>
        public void remove_ItemLeftClick(_DStockChartXEvents_ItemLeftClickEventHandler handler)
        {
            // Removal holds the same lock that the add methods use.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ItemLeftClickDelegate != null && pSinkHelper.m_ItemLeftClickDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The last advised helper has been removed, so the connection
                                // point can go.
                                m_ConnectionPoint = null;
                                // This reset lets the next ItemLeftClick or other add start over
                                // through Init.
                                m_aEventSinkHelpers = null;
                            }
                            // One ItemLeftClick helper per call. The stale nCount makes continuing
                            // the loop unsound.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region ItemDoubleClick
        /// <summary>
        /// Adds a new event handler for ItemDoubleClick.
        /// </summary>
        public void add_ItemDoubleClick(_DStockChartXEvents_ItemDoubleClickEventHandler handler)
        {
            // The first ItemDoubleClick subscriber triggers Init if nothing is connected yet.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // The real cookie comes from Advise and is kept for Unadvise.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // ItemDoubleClick is the only delegate on this helper, which makes the remove
                // lookup unambiguous.
                pSinkHelper.m_ItemDoubleClickDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for ItemDoubleClick.
        /// </summary>
        public void remove_ItemDoubleClick(_DStockChartXEvents_ItemDoubleClickEventHandler handler)
        {
            // The lock is taken before the list is read, so the count and the entries stay
            // consistent.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ItemDoubleClickDelegate != null && pSinkHelper.m_ItemDoubleClickDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The connection point is released only when no helpers of any
                                // event remain.
                                m_ConnectionPoint = null;
                                // Clearing the list pairs with clearing the connection point. Init
                                // always recreates both.
                                m_aEventSinkHelpers = null;
                            }
                            // The loop must end here, because the list shrank or is now null.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region ItemMouseMove
        /// <summary>
        /// Adds a new event handler for ItemMouseMove.
        /// </summary>
        public void add_ItemMouseMove(_DStockChartXEvents_ItemMouseMoveEventHandler handler)
        {
            // Under the lock, ItemMouseMove may create the connection point through Init.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise overwrites this, and the value is unused before then.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // remove_ItemMouseMove locates this helper by the field set here.
                pSinkHelper.m_ItemMouseMoveDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for ItemMouseMove.
        /// </summary>
        public void remove_ItemMouseMove(_DStockChartXEvents_ItemMouseMoveEventHandler handler)
        {
            // The shared provider lock protects the list during ItemMouseMove removal.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ItemMouseMoveDelegate != null && pSinkHelper.m_ItemMouseMoveDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // nCount was 1, so this removal emptied the list and the
                                // connection point is dropped.
                                m_ConnectionPoint = null;
                                // Later removals see null and return at once.
                                m_aEventSinkHelpers = null;
                            }
                            // Stops after the first ItemMouseMove match and leaves any duplicate
                            // subscription in place.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region OnError
        /// <summary>
        /// Adds a new event handler for OnError.
        /// </summary>
        public void add_OnError(_DStockChartXEvents_OnErrorEventHandler handler)
        {
            // OnError subscriptions go through the same lazy Init as every other event.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise writes the OnError helper's cookie here.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only the OnError delegate is set. That is the key remove_OnError looks for.
                pSinkHelper.m_OnErrorDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for OnError.
        /// </summary>
        public void remove_OnError(_DStockChartXEvents_OnErrorEventHandler handler)
        {
            // Removal takes the lock so it cannot run while Init is filling in fields.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_OnErrorDelegate != null && pSinkHelper.m_OnErrorDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The last helper was just unadvised, so the connection point is
                                // released and nulled for a later Init.
                                m_ConnectionPoint = null;
                                // A null list means no events are subscribed at all.
                                m_aEventSinkHelpers = null;
                            }
                            // RemoveAt has shortened the list, so the search ends here.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region MouseEnter
        /// <summary>
        /// Adds a new event handler for MouseEnter.
        /// </summary>
        public void add_MouseEnter(_DStockChartXEvents_MouseEnterEventHandler handler)
        {
            // A MouseEnter add may be the one that first opens the connection point.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This placeholder is replaced by Advise's out value.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // This helper serves only the MouseEnter handler passed in.
                pSinkHelper.m_MouseEnterDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for MouseEnter.
        /// </summary>
        public void remove_MouseEnter(_DStockChartXEvents_MouseEnterEventHandler handler)
        {
            // The provider lock keeps MouseEnter removal atomic with respect to other
            // subscriptions.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_MouseEnterDelegate != null && pSinkHelper.m_MouseEnterDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // A count of one before removal means nothing is left to receive
                                // events.
                                m_ConnectionPoint = null;
                                // Init will create a new list for the next subscription.
                                m_aEventSinkHelpers = null;
                            }
                            // The break is needed because nCount is stale and the list may be
                            // null.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region MouseExit
        /// <summary>
        /// Adds a new event handler for MouseExit.
        /// </summary>
        public void add_MouseExit(_DStockChartXEvents_MouseExitEventHandler handler)
        {
            // The MouseExit add runs Init only when the connection point is null.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise supplies the cookie that identifies this MouseExit sink to Unadvise.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // The MouseExit field alone marks this helper for remove_MouseExit.
                pSinkHelper.m_MouseExitDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for MouseExit.
        /// </summary>
        public void remove_MouseExit(_DStockChartXEvents_MouseExitEventHandler handler)
        {
            // Held so that reading the count and removing the entry happen as one step.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_MouseExitDelegate != null && pSinkHelper.m_MouseExitDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The last helper of any kind is gone, so release and forget the
                                // connection point.
                                m_ConnectionPoint = null;
                                // Resets the provider to its state before the first add.
                                m_aEventSinkHelpers = null;
                            }
                            // Only the first MouseExit match is removed in each call.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region ShowInfoPanel
        /// <summary>
        /// Adds a new event handler for ShowInfoPanel.
        /// </summary>
        public void add_ShowInfoPanel(_DStockChartXEvents_ShowInfoPanelEventHandler handler)
        {
            // Inside the lock, a first ShowInfoPanel subscription runs Init before Advise.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is overwritten by Advise before it is stored on the helper.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // ShowInfoPanel is the only delegate field given a value on this helper.
                pSinkHelper.m_ShowInfoPanelDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for ShowInfoPanel.
        /// </summary>
        public void remove_ShowInfoPanel(_DStockChartXEvents_ShowInfoPanelEventHandler handler)
        {
            // The same lock as the add path, so removal sees a complete list.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ShowInfoPanelDelegate != null && pSinkHelper.m_ShowInfoPanelDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // Released only when this ShowInfoPanel helper was the sole entry.
                                m_ConnectionPoint = null;
                                // A null list turns further removals into no-ops.
                                m_aEventSinkHelpers = null;
                            }
                            // Ends the search, because continuing past a shortened list would go
                            // out of range.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region Zoom
        /// <summary>
        /// Adds a new event handler for Zoom.
        /// </summary>
        public void add_Zoom(_DStockChartXEvents_ZoomEventHandler handler)
        {
            // Zoom subscriptions share the single connection point, which is created on first use.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // The Advise cookie replaces this zero.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // remove_Zoom finds this helper by the Zoom field set here.
                pSinkHelper.m_ZoomDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for Zoom.
        /// </summary>
        public void remove_Zoom(_DStockChartXEvents_ZoomEventHandler handler)
        {
            // Taking the provider lock stops Zoom removal overlapping any add.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ZoomDelegate != null && pSinkHelper.m_ZoomDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // No helpers remain after this removal, so the connection point is
                                // released and cleared.
                                m_ConnectionPoint = null;
                                // Init rebuilds the list when a handler is added again.
                                m_aEventSinkHelpers = null;
                            }
                            // Removes one Zoom subscription per call and stops because the bound
                            // is stale.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region OnLButtonDown
        /// <summary>
        /// Adds a new event handler for OnLButtonDown.
        /// </summary>
        public void add_OnLButtonDown(_DStockChartXEvents_OnLButtonDownEventHandler handler)
        {
            // An OnLButtonDown add triggers Init only if nothing is connected.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise fills in the real cookie for this OnLButtonDown helper.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only the OnLButtonDown field is assigned, and remove matches on it.
                pSinkHelper.m_OnLButtonDownDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for OnLButtonDown.
        /// </summary>
        public void remove_OnLButtonDown(_DStockChartXEvents_OnLButtonDownEventHandler handler)
        {
            // The lock covers the whole search-and-remove sequence.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_OnLButtonDownDelegate != null && pSinkHelper.m_OnLButtonDownDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The list held a single helper before removal, so the connection
                                // point is dropped.
                                m_ConnectionPoint = null;
                                // A null list signals that the next add must call Init.
                                m_aEventSinkHelpers = null;
                            }
                            // The break keeps the loop from reading past the shortened list.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region OnLButtonUp
        /// <summary>
        /// Adds a new event handler for OnLButtonUp.
        /// </summary>
        public void add_OnLButtonUp(_DStockChartXEvents_OnLButtonUpEventHandler handler)
        {
            // OnLButtonUp setup runs under the lock so Init happens at most once at a time.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is only a starting value. Advise replaces it.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // The helper holds just this OnLButtonUp handler, and removal finds it by this
                // field.
                pSinkHelper.m_OnLButtonUpDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for OnLButtonUp.
        /// </summary>
        public void remove_OnLButtonUp(_DStockChartXEvents_OnLButtonUpEventHandler handler)
        {
            // The provider lock guards the list during OnLButtonUp removal.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_OnLButtonUpDelegate != null && pSinkHelper.m_OnLButtonUpDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // Releases the connection point only after the final helper is
                                // unadvised.
                                m_ConnectionPoint = null;
                                // Clearing the list completes the reset to the unconnected state.
                                m_aEventSinkHelpers = null;
                            }
                            // Stops at the first OnLButtonUp match. A duplicate handler stays
                            // subscribed.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region ShowDialog
        /// <summary>
        /// Adds a new event handler for ShowDialog.
        /// </summary>
        public void add_ShowDialog(_DStockChartXEvents_ShowDialogEventHandler handler)
        {
            // ShowDialog may be the first subscription, which makes Init run here.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise writes the cookie for this ShowDialog sink.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only ShowDialog is set, so remove_ShowDialog can identify this helper.
                pSinkHelper.m_ShowDialogDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for ShowDialog.
        /// </summary>
        public void remove_ShowDialog(_DStockChartXEvents_ShowDialogEventHandler handler)
        {
            // The lock keeps the helper list stable while it is searched.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ShowDialogDelegate != null && pSinkHelper.m_ShowDialogDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // nCount of 1 means this was the last helper, so release and null
                                // the connection point.
                                m_ConnectionPoint = null;
                                // A null list makes subsequent removals skip their search.
                                m_aEventSinkHelpers = null;
                            }
                            // The loop must stop because its bound no longer fits the list.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region HideDialog
        /// <summary>
        /// Adds a new event handler for HideDialog.
        /// </summary>
        public void add_HideDialog(_DStockChartXEvents_HideDialogEventHandler handler)
        {
            // HideDialog adds share the lazy Init performed under this lock.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is overwritten by the cookie Advise returns.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // HideDialog is the single delegate set, and it serves as the removal key.
                pSinkHelper.m_HideDialogDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for HideDialog.
        /// </summary>
        public void remove_HideDialog(_DStockChartXEvents_HideDialogEventHandler handler)
        {
            // HideDialog removal is serialized with every other add and remove.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_HideDialogDelegate != null && pSinkHelper.m_HideDialogDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // No sinks remain after this one, so the connection point is
                                // released.
                                m_ConnectionPoint = null;
                                // The next add sees null and starts over through Init.
                                m_aEventSinkHelpers = null;
                            }
                            // Removes just the first matching HideDialog helper.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region EnumIndicator
        /// <summary>
        /// Adds a new event handler for EnumIndicator.
        /// </summary>
        public void add_EnumIndicator(_DStockChartXEvents_EnumIndicatorEventHandler handler)
        {
            // A first EnumIndicator subscription runs Init inside this lock.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise assigns the real cookie to this EnumIndicator helper.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // The EnumIndicator field alone is set and matched by removal.
                pSinkHelper.m_EnumIndicatorDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for EnumIndicator.
        /// </summary>
        public void remove_EnumIndicator(_DStockChartXEvents_EnumIndicatorEventHandler handler)
        {
            // The provider lock protects the list while EnumIndicator removal runs.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_EnumIndicatorDelegate != null && pSinkHelper.m_EnumIndicatorDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The list is empty after this removal, so the connection point is
                                // dropped.
                                m_ConnectionPoint = null;
                                // Later removals leave at the null check until an add recreates
                                // the list.
                                m_aEventSinkHelpers = null;
                            }
                            // Ends the search. nCount is one too high after RemoveAt.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region EnumPriceStyle
        /// <summary>
        /// Adds a new event handler for EnumPriceStyle.
        /// </summary>
        public void add_EnumPriceStyle(_DStockChartXEvents_EnumPriceStyleEventHandler handler)
        {
            // EnumPriceStyle adds run Init only when the connection point is null.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This zero is replaced by the Advise cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only EnumPriceStyle is set, tying the helper to one handler.
                pSinkHelper.m_EnumPriceStyleDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for EnumPriceStyle.
        /// </summary>
        public void remove_EnumPriceStyle(_DStockChartXEvents_EnumPriceStyleEventHandler handler)
        {
            // Held during removal so the count and the entries agree.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_EnumPriceStyleDelegate != null && pSinkHelper.m_EnumPriceStyleDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The last helper was just unadvised, so the connection point can
                                // be released.
                                m_ConnectionPoint = null;
                                // Resets the list so the next add calls Init.
                                m_aEventSinkHelpers = null;
                            }
                            // One EnumPriceStyle helper per call. The loop may not continue.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region Click
        /// <summary>
        /// Adds a new event handler for Click.
        /// </summary>
        public void add_Click(_DStockChartXEvents_ClickEventHandler handler)
        {
            // A Click add may open the connection point through Init under this lock.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise supplies the cookie kept for Unadvise.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // remove_Click matches on this field, the only delegate this helper holds.
                pSinkHelper.m_ClickDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for Click.
        /// </summary>
        public void remove_Click(_DStockChartXEvents_ClickEventHandler handler)
        {
            // The same lock as every add, so Click removal sees a consistent state.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ClickDelegate != null && pSinkHelper.m_ClickDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // Released only when this Click helper was the only one in the
                                // list.
                                m_ConnectionPoint = null;
                                // A null list means fully detached, and removals become no-ops.
                                m_aEventSinkHelpers = null;
                            }
                            // The break stops indexing a list that is now shorter or null.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region OnRButtonDown
        /// <summary>
        /// Adds a new event handler for OnRButtonDown.
        /// </summary>
        public void add_OnRButtonDown(_DStockChartXEvents_OnRButtonDownEventHandler handler)
        {
            // OnRButtonDown adds run Init first if no connection point is held.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise overwrites this with the OnRButtonDown helper's cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only OnRButtonDown is set, which is what removal compares.
                pSinkHelper.m_OnRButtonDownDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for OnRButtonDown.
        /// </summary>
        public void remove_OnRButtonDown(_DStockChartXEvents_OnRButtonDownEventHandler handler)
        {
            // The lock keeps OnRButtonDown removal apart from concurrent adds.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_OnRButtonDownDelegate != null && pSinkHelper.m_OnRButtonDownDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // nCount of 1 before removal means no helpers remain, so release
                                // the connection point.
                                m_ConnectionPoint = null;
                                // Init will recreate this list on the next subscription.
                                m_aEventSinkHelpers = null;
                            }
                            // Removes the first OnRButtonDown match only.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region OnRButtonUp
        /// <summary>
        /// Adds a new event handler for OnRButtonUp.
        /// </summary>
        public void add_OnRButtonUp(_DStockChartXEvents_OnRButtonUpEventHandler handler)
        {
            // Under the lock, the first OnRButtonUp subscriber triggers Init.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is a placeholder until Advise returns the cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // The OnRButtonUp field is the key remove_OnRButtonUp searches for.
                pSinkHelper.m_OnRButtonUpDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for OnRButtonUp.
        /// </summary>
        public void remove_OnRButtonUp(_DStockChartXEvents_OnRButtonUpEventHandler handler)
        {
            // Removal holds the provider lock for the whole sequence.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_OnRButtonUpDelegate != null && pSinkHelper.m_OnRButtonUpDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The final helper is gone, so the connection point is released
                                // and cleared.
                                m_ConnectionPoint = null;
                                // A null list marks the unconnected state.
                                m_aEventSinkHelpers = null;
                            }
                            // Stops because the list shrank under the loop.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region OnChar
        /// <summary>
        /// Adds a new event handler for OnChar.
        /// </summary>
        public void add_OnChar(_DStockChartXEvents_OnCharEventHandler handler)
        {
            // OnChar subscriptions create the connection point lazily, like the others.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise writes the cookie this OnChar helper keeps.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only OnChar is assigned, so this helper answers to one removal.
                pSinkHelper.m_OnCharDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for OnChar.
        /// </summary>
        public void remove_OnChar(_DStockChartXEvents_OnCharEventHandler handler)
        {
            // The lock guards the list while OnChar removal searches it.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_OnCharDelegate != null && pSinkHelper.m_OnCharDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // This OnChar helper was the last one, so drop the connection
                                // point.
                                m_ConnectionPoint = null;
                                // Subsequent removals see null and do nothing.
                                m_aEventSinkHelpers = null;
                            }
                            // The break avoids reading past the shortened list.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region OnKeyUp
        /// <summary>
        /// Adds a new event handler for OnKeyUp.
        /// </summary>
        public void add_OnKeyUp(_DStockChartXEvents_OnKeyUpEventHandler handler)
        {
            // An OnKeyUp add runs Init only when nothing is connected.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This zero is replaced by the cookie from Advise.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // remove_OnKeyUp matches this helper through the field set here.
                pSinkHelper.m_OnKeyUpDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for OnKeyUp.
        /// </summary>
        public void remove_OnKeyUp(_DStockChartXEvents_OnKeyUpEventHandler handler)
        {
            // The provider lock serializes OnKeyUp removal with all adds.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_OnKeyUpDelegate != null && pSinkHelper.m_OnKeyUpDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // Released only once no helpers of any event remain.
                                m_ConnectionPoint = null;
                                // The next add rebuilds the list through Init.
                                m_aEventSinkHelpers = null;
                            }
                            // One OnKeyUp helper per call. The loop bound is stale.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region EnumSeries
        /// <summary>
        /// Adds a new event handler for EnumSeries.
        /// </summary>
        public void add_EnumSeries(_DStockChartXEvents_EnumSeriesEventHandler handler)
        {
            // A first EnumSeries subscription runs Init inside the lock.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise overwrites this with the EnumSeries helper's cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // The EnumSeries delegate alone is set, and it is the removal key.
                pSinkHelper.m_EnumSeriesDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for EnumSeries.
        /// </summary>
        public void remove_EnumSeries(_DStockChartXEvents_EnumSeriesEventHandler handler)
        {
            // The same lock as the add path keeps the list consistent.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_EnumSeriesDelegate != null && pSinkHelper.m_EnumSeriesDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The list was emptied by this removal, so release the connection
                                // point.
                                m_ConnectionPoint = null;
                                // A null list makes removals skip until the next add.
                                m_aEventSinkHelpers = null;
                            }
                            // Ends the search after the first EnumSeries match.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region DialogCancel
        /// <summary>
        /// Adds a new event handler for DialogCancel.
        /// </summary>
        public void add_DialogCancel(_DStockChartXEvents_DialogCancelEventHandler handler)
        {
            // DialogCancel adds share the connection point and may create it here.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is replaced by the Advise cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only DialogCancel is set on this helper, which removal relies on.
                pSinkHelper.m_DialogCancelDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for DialogCancel.
        /// </summary>
        public void remove_DialogCancel(_DStockChartXEvents_DialogCancelEventHandler handler)
        {
            // Held so DialogCancel removal cannot overlap Init or Advise.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_DialogCancelDelegate != null && pSinkHelper.m_DialogCancelDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // A count of one before removal means nothing is left advised.
                                m_ConnectionPoint = null;
                                // Resets the list and connection point together, matching what
                                // Init sets up.
                                m_aEventSinkHelpers = null;
                            }
                            // The break stops the loop from indexing the shortened list.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region SeriesMoved
        /// <summary>
        /// Adds a new event handler for SeriesMoved.
        /// </summary>
        public void add_SeriesMoved(_DStockChartXEvents_SeriesMovedEventHandler handler)
        {
            // SeriesMoved adds run Init first if the connection point is null.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise fills in this SeriesMoved helper's cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // The SeriesMoved field is the only delegate set and the one removal matches.
                pSinkHelper.m_SeriesMovedDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for SeriesMoved.
        /// </summary>
        public void remove_SeriesMoved(_DStockChartXEvents_SeriesMovedEventHandler handler)
        {
            // The lock protects the list during SeriesMoved removal.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_SeriesMovedDelegate != null && pSinkHelper.m_SeriesMovedDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The last helper is gone, so release and clear the connection
                                // point.
                                m_ConnectionPoint = null;
                                // A null list means further removals are no-ops.
                                m_aEventSinkHelpers = null;
                            }
                            // Removes only the first SeriesMoved match.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region DoubleClick
        /// <summary>
        /// Adds a new event handler for DoubleClick.
        /// </summary>
        public void add_DoubleClick(_DStockChartXEvents_DoubleClickEventHandler handler)
        {
            // DoubleClick adds may be first and run Init under the lock.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise replaces this zero with the real cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // remove_DoubleClick finds this helper by the DoubleClick field.
                pSinkHelper.m_DoubleClickDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for DoubleClick.
        /// </summary>
        public void remove_DoubleClick(_DStockChartXEvents_DoubleClickEventHandler handler)
        {
            // The same provider lock keeps DoubleClick removal atomic.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_DoubleClickDelegate != null && pSinkHelper.m_DoubleClickDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // This DoubleClick helper was the sole entry, so drop the
                                // connection point.
                                m_ConnectionPoint = null;
                                // Init will build a fresh list on the next add.
                                m_aEventSinkHelpers = null;
                            }
                            // The break avoids running past the list after RemoveAt.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region UserDrawingComplete
        /// <summary>
        /// Adds a new event handler for UserDrawingComplete.
        /// </summary>
        public void add_UserDrawingComplete(_DStockChartXEvents_UserDrawingCompleteEventHandler handler)
        {
            // UserDrawingComplete adds create the connection point on first use.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is overwritten by the Advise cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only UserDrawingComplete is set, giving removal a single key.
                pSinkHelper.m_UserDrawingCompleteDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for UserDrawingComplete.
        /// </summary>
        public void remove_UserDrawingComplete(_DStockChartXEvents_UserDrawingCompleteEventHandler handler)
        {
            // The lock guards the search and removal of UserDrawingComplete.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_UserDrawingCompleteDelegate != null && pSinkHelper.m_UserDrawingCompleteDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The connection point is released once the last helper is
                                // unadvised.
                                m_ConnectionPoint = null;
                                // Clearing the list completes the return to the unconnected state.
                                m_aEventSinkHelpers = null;
                            }
                            // One UserDrawingComplete helper per call. The loop must end.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region CustomIndicatorNeedData
        /// <summary>
        /// Adds a new event handler for CustomIndicatorNeedData.
        /// </summary>
        public void add_CustomIndicatorNeedData(_DStockChartXEvents_CustomIndicatorNeedDataEventHandler handler)
        {
            // A first CustomIndicatorNeedData subscriber triggers Init here.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise writes the cookie this helper keeps for Unadvise.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // CustomIndicatorNeedData is the only delegate set on this helper.
                pSinkHelper.m_CustomIndicatorNeedDataDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for CustomIndicatorNeedData.
        /// </summary>
        public void remove_CustomIndicatorNeedData(_DStockChartXEvents_CustomIndicatorNeedDataEventHandler handler)
        {
            // The provider lock is held while the helper list changes.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_CustomIndicatorNeedDataDelegate != null && pSinkHelper.m_CustomIndicatorNeedDataDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // nCount was 1, so no helpers remain and the connection point is
                                // released.
                                m_ConnectionPoint = null;
                                // Later removals stop at the null check.
                                m_aEventSinkHelpers = null;
                            }
                            // Stops after the first match, because the bound no longer fits.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region OnBoxRButtonDown
        /// <summary>
        /// Adds a new event handler for OnBoxRButtonDown.
        /// </summary>
        public void add_OnBoxRButtonDown(_DStockChartXEvents_OnBoxRButtonDownEventHandler handler)
        {
            // OnBoxRButtonDown adds run Init only when nothing is connected.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is replaced by the cookie from Advise.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // remove_OnBoxRButtonDown matches on this field alone.
                pSinkHelper.m_OnBoxRButtonDownDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for OnBoxRButtonDown.
        /// </summary>
        public void remove_OnBoxRButtonDown(_DStockChartXEvents_OnBoxRButtonDownEventHandler handler)
        {
            // The same lock as the adds keeps the list consistent here.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_OnBoxRButtonDownDelegate != null && pSinkHelper.m_OnBoxRButtonDownDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The last helper is removed, so the connection point goes.
                                m_ConnectionPoint = null;
                                // The next add starts over with Init.
                                m_aEventSinkHelpers = null;
                            }
                            // Removes only the first OnBoxRButtonDown match.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region OnKeyDown
        /// <summary>
        /// Adds a new event handler for OnKeyDown.
        /// </summary>
        public void add_OnKeyDown(_DStockChartXEvents_OnKeyDownEventHandler handler)
        {
            // OnKeyDown subscriptions create the connection point lazily under the lock.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise overwrites this with the OnKeyDown helper's cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only OnKeyDown is set, and removal looks for it.
                pSinkHelper.m_OnKeyDownDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for OnKeyDown.
        /// </summary>
        public void remove_OnKeyDown(_DStockChartXEvents_OnKeyDownEventHandler handler)
        {
            // The lock serializes OnKeyDown removal with every other subscription change.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_OnKeyDownDelegate != null && pSinkHelper.m_OnKeyDownDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // Released only when this was the sole helper.
                                m_ConnectionPoint = null;
                                // A null list makes later removals no-ops.
                                m_aEventSinkHelpers = null;
                            }
                            // The break keeps the loop from indexing past the shortened list.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region KeyDown
        /// <summary>
        /// Adds a new event handler for KeyDown.
        /// </summary>
        public void add_KeyDown(_DStockChartXEvents_KeyDownEventHandler handler)
        {
            // KeyDown is separate from OnKeyDown. Each has its own delegate field and helper, but
            // both use this one connection point.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is replaced by the KeyDown helper's Advise cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only the KeyDown field is set, so OnKeyDown removals never match this helper.
                pSinkHelper.m_KeyDownDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for KeyDown.
        /// </summary>
        public void remove_KeyDown(_DStockChartXEvents_KeyDownEventHandler handler)
        {
            // The provider lock guards KeyDown removal.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_KeyDownDelegate != null && pSinkHelper.m_KeyDownDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // No helpers remain, so the connection point is released and
                                // cleared.
                                m_ConnectionPoint = null;
                                // Init recreates the list for the next subscription.
                                m_aEventSinkHelpers = null;
                            }
                            // One KeyDown helper per call. Stop because nCount is stale.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region ItemLeftDown
        /// <summary>
        /// Adds a new event handler for ItemLeftDown.
        /// </summary>
        public void add_ItemLeftDown(_DStockChartXEvents_ItemLeftDownEventHandler handler)
        {
            // ItemLeftDown adds run Init if no connection point exists.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise supplies the real cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // The ItemLeftDown field is this helper's only delegate and its removal key.
                pSinkHelper.m_ItemLeftDownDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for ItemLeftDown.
        /// </summary>
        public void remove_ItemLeftDown(_DStockChartXEvents_ItemLeftDownEventHandler handler)
        {
            // Held while the list is searched, so no add can change it mid-loop.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ItemLeftDownDelegate != null && pSinkHelper.m_ItemLeftDownDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // This was the last helper, so drop the connection point.
                                m_ConnectionPoint = null;
                                // A null list marks the fully detached state.
                                m_aEventSinkHelpers = null;
                            }
                            // Removes the first ItemLeftDown match and stops.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region ResizePanelComplete
        /// <summary>
        /// Adds a new event handler for ResizePanelComplete.
        /// </summary>
        public void add_ResizePanelComplete(_DStockChartXEvents_ResizePanelCompleteEventHandler handler)
        {
            // ResizePanelComplete adds share the lazily created connection point.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is overwritten by the Advise cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only ResizePanelComplete is assigned, which removal compares against.
                pSinkHelper.m_ResizePanelCompleteDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for ResizePanelComplete.
        /// </summary>
        public void remove_ResizePanelComplete(_DStockChartXEvents_ResizePanelCompleteEventHandler handler)
        {
            // The lock guards ResizePanelComplete removal against concurrent adds.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ResizePanelCompleteDelegate != null && pSinkHelper.m_ResizePanelCompleteDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // Released only once the list has become empty.
                                m_ConnectionPoint = null;
                                // The next add calls Init and gets a new list.
                                m_aEventSinkHelpers = null;
                            }
                            // The break avoids reading the shortened or null list.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region ItemLeftUp
        /// <summary>
        /// Adds a new event handler for ItemLeftUp.
        /// </summary>
        public void add_ItemLeftUp(_DStockChartXEvents_ItemLeftUpEventHandler handler)
        {
            // ItemLeftUp adds run Init first when nothing is connected.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise writes this ItemLeftUp helper's cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // remove_ItemLeftUp finds the helper by this field.
                pSinkHelper.m_ItemLeftUpDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for ItemLeftUp.
        /// </summary>
        public void remove_ItemLeftUp(_DStockChartXEvents_ItemLeftUpEventHandler handler)
        {
            // The same lock as every add and remove.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_ItemLeftUpDelegate != null && pSinkHelper.m_ItemLeftUpDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // No advised helpers remain, so release the connection point.
                                m_ConnectionPoint = null;
                                // Later removals return at the null check.
                                m_aEventSinkHelpers = null;
                            }
                            // One ItemLeftUp helper per call. The bound is now stale.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region SeriesOvered
        /// <summary>
        /// Adds a new event handler for SeriesOvered.
        /// </summary>
        public void add_SeriesOvered(_DStockChartXEvents_SeriesOveredEventHandler handler)
        {
            // SeriesOvered adds may open the connection point through Init.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // This is replaced by the Advise cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // Only SeriesOvered is set, giving removal its key.
                pSinkHelper.m_SeriesOveredDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for SeriesOvered.
        /// </summary>
        public void remove_SeriesOvered(_DStockChartXEvents_SeriesOveredEventHandler handler)
        {
            // The provider lock is held for SeriesOvered removal.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_SeriesOveredDelegate != null && pSinkHelper.m_SeriesOveredDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // The last helper was unadvised, so clear the connection point.
                                m_ConnectionPoint = null;
                                // Init rebuilds the list on the next add.
                                m_aEventSinkHelpers = null;
                            }
                            // Removes the first SeriesOvered match only.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region EventLog
        /// <summary>
        /// Adds a new event handler for EventLog.
        /// </summary>
        public void add_EventLog(_DStockChartXEvents_EventLogEventHandler handler)
        {
            // EventLog adds run Init only when the connection point is null.
            lock (this)
            {
                //Check if we have to initialize
                if (m_ConnectionPoint == null)
                    Init();

                //Create new sink helper
                _DStockChartXEvents_SinkHelper pSinkHelper = new _DStockChartXEvents_SinkHelper();
                // Advise overwrites this with the EventLog helper's cookie.
                int nCookie = 0;
                //Advise event sink
                m_ConnectionPoint.Advise(pSinkHelper, out nCookie);
                //Fill sink helper
                pSinkHelper.m_dwCookie = nCookie;
                // The EventLog field is the helper's only delegate and the one removal matches.
                pSinkHelper.m_EventLogDelegate = handler;
                //Add sink helper to our list
                m_aEventSinkHelpers.Add(pSinkHelper);
            }
        }
        /// <summary>
        /// Removes an existing event handler for EventLog.
        /// </summary>
        public void remove_EventLog(_DStockChartXEvents_EventLogEventHandler handler)
        {
            // The lock keeps EventLog removal consistent with all other changes.
            lock (this)
            {
                //Check if there are any event sink helpers
                if (m_aEventSinkHelpers != null)
                {
                    //Get number of helpers
                    int nCount = m_aEventSinkHelpers.Count;
                    //Look for the sink helper for this event
                    for (int i = 0; i < nCount; i++)
                    {
                        //Get sink helper
                        _DStockChartXEvents_SinkHelper pSinkHelper = (_DStockChartXEvents_SinkHelper)m_aEventSinkHelpers[i];
                        //Check if its the sink helper for this event
                        if (pSinkHelper.m_EventLogDelegate != null && pSinkHelper.m_EventLogDelegate.Equals(handler))
                        {
                            //Remove from our list
                            m_aEventSinkHelpers.RemoveAt(i);
                            //Unadvise sink
                            m_ConnectionPoint.Unadvise(pSinkHelper.m_dwCookie);
                            //See if we can release the connection point
                            if (nCount <= 1)
                            {
                                //Release connection point
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                // This was the final helper, so the connection point is released.
                                m_ConnectionPoint = null;
                                // A null list returns the provider to its state before any add.
                                m_aEventSinkHelpers = null;
                            }
                            // Stops after one EventLog match, because the list has shrunk.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public _DStockChartXEvents_EventProvider(object pContainer)
        {
            // No connection is made here. The cast throws InvalidCastException if pContainer lacks
            // IConnectionPointContainer, and the connection point is looked up lazily on the first
            // add.
            m_ConnectionPointContainer = (IConnectionPointContainer)pContainer;
        }

        #region IDisposable Members
        /// <summary>
        /// Dispose does not unadvise anything itself. All of its work goes through the Finalize
        /// call below.
        /// </summary>
        public void Dispose()
        {
            // C# code cannot call Finalize directly, so it is looked up by reflection and run on
            // this instance. Both flags are needed because Finalize is a protected instance
            // method. The call runs whichever Finalize this type ends up with, including the one
            // inherited from Object.
            GetType().GetMethod("Finalize", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, null);
            // Finalize has just run by hand. This stops the garbage collector from running it a
            // second time when the object is collected.
            System.GC.SuppressFinalize(this);
        }
        #endregion
    }
    #endregion
}
