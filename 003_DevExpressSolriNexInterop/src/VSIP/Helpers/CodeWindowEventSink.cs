/*
 * Turns a code window's view notifications into .NET events: GetConnectionPoint gives the
 * ConnectionPointEventSink base the window's IVsCodeWindowEvents connection point, and calls to
 * OnNewView and OnCloseView pass their IVsTextView to the NewView or CloseView subscribers.
 * Subscriptions go through lock-free compare-and-swap accessors, so handlers can be added or
 * removed on any thread while callbacks run. SupportsEventSink runs the same lookup without
 * building a sink, so a caller can test a window first.
 */
using System;
using System.Threading;
using DevExpress.SolriNex.Interop.OLE;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Interop.VSIP.Helpers {
    public class CodeWindowEventSink : ConnectionPointEventSink, IVsCodeWindowEvents {
        private const int S_OK = 0;

        /// <summary>
        /// Object searched for the connection point; set once in the constructor and never null,
        /// because the constructor rejects null.
        /// </summary>
        private IVsCodeWindow _Window;
        /// <summary>
        /// Backing delegate for NewView. It is null while nobody is subscribed, and the accessors
        /// replace it as a whole rather than changing it.
        /// </summary>
        private TextViewEventHandler newView;
        public event TextViewEventHandler NewView {
            add {
                // Compare-and-swap loop: build a combined delegate from a snapshot, then install
                // it only if the field still holds that snapshot. If another thread changed the
                // field in the meantime, CompareExchange returns the newer value, which becomes
                // the next snapshot, and the combine is redone, so no concurrent subscription is
                // lost.
                TextViewEventHandler currentEvent = newView;
                TextViewEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    TextViewEventHandler newEvent = (TextViewEventHandler)Delegate.Combine(initialEvent, value);
                    // The exit test casts to object so it compares references. Delegate ==
                    // compares invocation lists, and only identity with the snapshot shows that
                    // the swap went in.
                    currentEvent = Interlocked.CompareExchange(ref newView, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                TextViewEventHandler currentEvent = newView;
                TextViewEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    // Delegate.Remove drops the last occurrence of value. Removing a handler that
                    // was never added leaves the list as it is, and removing the only handler sets
                    // the field back to null.
                    TextViewEventHandler newEvent = (TextViewEventHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref newView, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        /// <summary>
        /// Backing delegate for CloseView. It is updated by the same loop as NewView but kept apart
        /// from it.
        /// </summary>
        private TextViewEventHandler closeView;
        public event TextViewEventHandler CloseView {
            add {
                TextViewEventHandler currentEvent = closeView;
                TextViewEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    TextViewEventHandler newEvent = (TextViewEventHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref closeView, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                TextViewEventHandler currentEvent = closeView;
                TextViewEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    TextViewEventHandler newEvent = (TextViewEventHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref closeView, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        public CodeWindowEventSink(IVsCodeWindow window) {
            // Fails fast on null; SupportsEventSink is the check that doesn't throw.
            if (window == null)
            	throw new ArgumentNullException("window");
            _Window = window;
        }

        /// <summary>
        /// Returns null instead of throwing when the window is not a connection point container or
        /// FindConnectionPoint reports a failing HRESULT. On success the point is returned as
        /// given, even if it is null.
        /// </summary>
        protected override IConnectionPoint GetConnectionPoint() {
            IConnectionPointContainer cpc = _Window as IConnectionPointContainer;
            if (cpc == null)
            	return null;
            // The IID requested is the GUID from the interface type's metadata, so it must match
            // the IID under which the window registers the connection point.
            Guid rxguid = typeof(IVsCodeWindowEvents).GUID;
            IConnectionPoint rcp;
            int hr = cpc.FindConnectionPoint(ref rxguid, out rcp);
            if (!HRESULT.Succeeded(hr))
				return null;
            return rcp;
        }

        /// <summary>
        /// The field is read once into a local, so a handler removed on another thread between the
        /// check and the call cannot leave a null delegate being invoked.
        /// </summary>
        int IVsCodeWindowEvents.OnNewView(IVsTextView view) {
            TextViewEventHandler handler = newView;
            if (handler != null)
                handler(view);
            return S_OK;
        }

        /// <summary>
        /// Explicit implementation, so like OnNewView it can be reached only through
        /// IVsCodeWindowEvents. It returns S_OK every time. A handler that throws stops later
        /// handlers in the list, and the exception propagates to the caller.
        /// </summary>
        int IVsCodeWindowEvents.OnCloseView(IVsTextView view) {
            TextViewEventHandler handler = closeView;
            if (handler != null)
                handler(view);
            return S_OK;
        }
        /// <summary>
        /// Same lookup as GetConnectionPoint, but also rejects a null point. A null window, a
        /// non-container or a failed lookup all give false instead of an exception.
        /// </summary>
        public static bool SupportsEventSink(IVsCodeWindow window) {
            if (window == null)
                return false;
            IConnectionPointContainer cpc = window as IConnectionPointContainer;
            if (cpc == null)
            	return false;
            Guid rxguid = typeof(IVsCodeWindowEvents).GUID;
            IConnectionPoint rcp;
            int hr = cpc.FindConnectionPoint(ref rxguid, out rcp);
            if (!HRESULT.Succeeded(hr))
				return false;
            if (rcp == null)
            	return false;
            return true;
        }
    }
}
