/*
 * Bridges the COM connection point for four events (NotifyMessage, OnMouseLButtonDown, OnScroll
 * and OnMouseLButtonUp) to .NET delegates. Each add accessor finds the connection point lazily on
 * the first subscription, then advises a fresh sink helper that holds only that handler and the
 * cookie it was given. Each remove accessor finds the first sink holding an equal delegate and
 * unadvises it. When that sink was the last one of any event, it releases the connection point so
 * the next add starts over with Init. All eight accessors lock on this instance and share the one
 * sink list and connection point.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace HWPCONTROLLib
{

    /// <summary>
    /// Provides connection point services for HWPCONTROLLib.DHwpCtrlEvents interface.
    /// </summary>
    internal sealed partial class _DHwpCtrlEvents_EventProvider : _DHwpCtrlEvents_Event, IDisposable
    {

        /// <summary>
        /// Set once by the constructor and kept for the provider's lifetime, so Init can be called
        /// again after the connection point has been released.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per successful add, across all four events; it is null before the
        /// first add and again after the last sink is removed.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means not connected; the add accessors test it to decide whether Init must run.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the connection point for the event interface whose IID is built from the byte
        /// array, and starts a new empty sink list. The add accessors call it only while
        /// m_ConnectionPoint is null and while holding the instance lock.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmpConnectionPoint = null;
            // The 16 bytes form the interface ID passed to FindConnectionPoint and must equal the
            // IID the container exposes for these events.
            Guid tmpIID = new Guid(new byte[] { 203, 149, 41, 64, 121, 255, 103, 68, 183, 209, 79, 250, 50,
            89, 43, 33 });
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = tmpConnectionPoint;
            m_aEventSinkHelpers = new ArrayList();

        } // Init()

        // Methods

        public void add_NotifyMessage(_DHwpCtrlEvents_NotifyMessageEventHandler handler)
        {
            // Taking the lock through the ref flag lets the finally block release it only if it
            // was actually acquired.
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);

                // This is the first subscription, or the first after the last sink was removed, so
                // connect before advising.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Every add gets its own sink and its own Advise call, so adding the same handler
                // twice yields two connections and two invocations per event.
                _DHwpCtrlEvents_SinkHelper _DHwpCtrlEvents_SinkHelper = new _DHwpCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(_DHwpCtrlEvents_SinkHelper, out cookie);
                // The cookie is kept on the sink because remove must pass it back to Unadvise.
                _DHwpCtrlEvents_SinkHelper.m_dwCookie = cookie;
                _DHwpCtrlEvents_SinkHelper.m_NotifyMessageDelegate = handler;
                // The sink is added only after Advise returns, so a throwing Advise leaves the
                // list unchanged.
                m_aEventSinkHelpers.Add(_DHwpCtrlEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }

        } // add_NotifyMessage()

        /// <summary>
        /// Removes only the first sink whose NotifyMessage delegate equals the handler. An unknown
        /// handler, or a call before any add, changes nothing.
        /// </summary>
        public void remove_NotifyMessage(_DHwpCtrlEvents_NotifyMessageEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);

                // The list is null before the first add and after the last removal, so there is
                // nothing to unadvise.
                if (m_aEventSinkHelpers != null)
                {
                    // count holds the size before removal, so count == 1 below means the removed
                    // sink was the only one left.
                    int count = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _DHwpCtrlEvents_SinkHelper currentSink = (_DHwpCtrlEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Sinks created for the other three events have this delegate null and are
                        // skipped.
                        if ((currentSink.m_NotifyMessageDelegate != null) && (currentSink.m_NotifyMessageDelegate.Equals(handler)))
                        {
                            // Removing inside the loop is safe only because the loop breaks
                            // immediately after, so shifted indices are never read.
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(currentSink.m_dwCookie);
                            // Example: with one NotifyMessage sink and one OnScroll sink, count is
                            // 2 and the connection point stays. Removing the OnScroll sink
                            // afterwards sees count 1 and disconnects.
                            if (count == 1)
                            {
                                // Releasing and nulling both fields makes the next add call Init
                                // to reconnect with a new list.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }

        } // remove_NotifyMessage()

        /// <summary>
        /// Follows the same steps as add_NotifyMessage, storing the handler in the sink's
        /// OnMouseLButtonDown slot.
        /// </summary>
        public void add_OnMouseLButtonDown(_DHwpCtrlEvents_OnMouseLButtonDownEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);

                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _DHwpCtrlEvents_SinkHelper _DHwpCtrlEvents_SinkHelper = new _DHwpCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(_DHwpCtrlEvents_SinkHelper, out cookie);
                _DHwpCtrlEvents_SinkHelper.m_dwCookie = cookie;
                _DHwpCtrlEvents_SinkHelper.m_OnMouseLButtonDownDelegate = handler;
                m_aEventSinkHelpers.Add(_DHwpCtrlEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }

        } // add_OnMouseLButtonDown()

        /// <summary>
        /// Matches only against m_OnMouseLButtonDownDelegate, but the count of 1 still counts sinks
        /// of every event.
        /// </summary>
        public void remove_OnMouseLButtonDown(_DHwpCtrlEvents_OnMouseLButtonDownEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);

                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _DHwpCtrlEvents_SinkHelper currentSink = (_DHwpCtrlEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if ((currentSink.m_OnMouseLButtonDownDelegate != null) && (currentSink.m_OnMouseLButtonDownDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(currentSink.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }

        } // remove_OnMouseLButtonDown()

        /// <summary>
        /// Advises a new sink whose OnScroll delegate is the handler.
        /// </summary>
        public void add_OnScroll(_DHwpCtrlEvents_OnScrollEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);

                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _DHwpCtrlEvents_SinkHelper _DHwpCtrlEvents_SinkHelper = new _DHwpCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(_DHwpCtrlEvents_SinkHelper, out cookie);
                _DHwpCtrlEvents_SinkHelper.m_dwCookie = cookie;
                _DHwpCtrlEvents_SinkHelper.m_OnScrollDelegate = handler;
                m_aEventSinkHelpers.Add(_DHwpCtrlEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }

        } // add_OnScroll()

        public void remove_OnScroll(_DHwpCtrlEvents_OnScrollEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);

                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _DHwpCtrlEvents_SinkHelper currentSink = (_DHwpCtrlEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if ((currentSink.m_OnScrollDelegate != null) && (currentSink.m_OnScrollDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(currentSink.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }

        } // remove_OnScroll()

        /// <summary>
        /// Advises a new sink whose OnMouseLButtonUp delegate is the handler.
        /// </summary>
        public void add_OnMouseLButtonUp(_DHwpCtrlEvents_OnMouseLButtonUpEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);

                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _DHwpCtrlEvents_SinkHelper _DHwpCtrlEvents_SinkHelper = new _DHwpCtrlEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(_DHwpCtrlEvents_SinkHelper, out cookie);
                _DHwpCtrlEvents_SinkHelper.m_dwCookie = cookie;
                _DHwpCtrlEvents_SinkHelper.m_OnMouseLButtonUpDelegate = handler;
                m_aEventSinkHelpers.Add(_DHwpCtrlEvents_SinkHelper);
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }

        } // add_OnMouseLButtonUp()

        public void remove_OnMouseLButtonUp(_DHwpCtrlEvents_OnMouseLButtonUpEventHandler handler)
        {
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);

                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _DHwpCtrlEvents_SinkHelper currentSink = (_DHwpCtrlEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if ((currentSink.m_OnMouseLButtonUpDelegate != null) && (currentSink.m_OnMouseLButtonUpDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(currentSink.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this);
                }
            }

        } // remove_OnMouseLButtonUp()

        // Constructor

        public _DHwpCtrlEvents_EventProvider(Object container)
        {
            // The cast performs a COM interface query, so a container without
            // IConnectionPointContainer makes it throw InvalidCastException.
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        } // _DHwpCtrlEvents_EventProvider()

        // IDisposable

        public void Dispose()
        {
            // Runs Finalize directly; SuppressFinalize then removes this object from finalization
            // so the garbage collector does not call it again.
            Finalize();
            System.GC.SuppressFinalize(this);
        }
    } // class _DHwpCtrlEvents_EventProvider
} // namespace
