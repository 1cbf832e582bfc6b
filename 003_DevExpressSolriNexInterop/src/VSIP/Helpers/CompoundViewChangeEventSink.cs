/*
 * Exposes a text buffer's compound view change notifications as two parameterless .NET events. The
 * buffer passed to the constructor is searched for an IVsCompoundViewChange connection point in
 * GetConnectionPoint. Calls to OpenCompoundViewChange and CloseCompoundViewChange fire
 * OpenCompoundViewChanged and CloseCompoundViewChanged. Handlers are added and removed with
 * compare-and-swap loops, and SupportsEventSink checks a buffer for the connection point without
 * creating a sink.
 */
using System;
using System.Threading;
using DevExpress.SolriNex.Interop.OLE;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Interop.VSIP.Helpers {
    public class CompoundViewChangeEventSink : ConnectionPointEventSink, IVsCompoundViewChange {
        /// <summary>
        /// Buffer whose connection point is looked up; never null after construction.
        /// </summary>
        private IVsTextBuffer _Buffer;

        /// <summary>
        /// Null until the first subscriber. Each add or remove swaps in a new delegate rather than
        /// changing this one.
        /// </summary>
        private SimpleHandler closeCompoundViewChanged;
        public event SimpleHandler CloseCompoundViewChanged {
            add {
                // Retry loop: combine value with the snapshot, then publish only if the field
                // still holds the snapshot. Otherwise CompareExchange hands back the newer
                // delegate and the combine is redone with it. The object casts make the exit test
                // compare references, not delegate equality.
                SimpleHandler currentEvent = closeCompoundViewChanged;
                SimpleHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    SimpleHandler newEvent = (SimpleHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref closeCompoundViewChanged, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                SimpleHandler currentEvent = closeCompoundViewChanged;
                SimpleHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    // Removing a handler that is not subscribed yields the same list. Removing the
                    // last handler leaves the field null.
                    SimpleHandler newEvent = (SimpleHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref closeCompoundViewChanged, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        /// <summary>
        /// Same pattern as the close event but with its own field, so the two subscriber lists are
        /// independent.
        /// </summary>
        private SimpleHandler openCompoundViewChanged;
        public event SimpleHandler OpenCompoundViewChanged {
            add {
                SimpleHandler currentEvent = openCompoundViewChanged;
                SimpleHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    SimpleHandler newEvent = (SimpleHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref openCompoundViewChanged, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                SimpleHandler currentEvent = openCompoundViewChanged;
                SimpleHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    SimpleHandler newEvent = (SimpleHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref openCompoundViewChanged, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        public CompoundViewChangeEventSink(IVsTextBuffer buffer) {
            if (buffer == null)
            	throw new ArgumentNullException("buffer");
            _Buffer = buffer;
        }

        /// <summary>
        /// Null means there is no connection point: either the buffer is not a container or the
        /// lookup HRESULT failed.
        /// </summary>
        protected override IConnectionPoint GetConnectionPoint() {
            IConnectionPointContainer cpc = _Buffer as IConnectionPointContainer;
            if (cpc == null)
            	return null;
            Guid rxguid = typeof(IVsCompoundViewChange).GUID;
            IConnectionPoint rcp;
            int hr = cpc.FindConnectionPoint(ref rxguid, out rcp);
            if (!HRESULT.Succeeded(hr))
				return null;
            return rcp;
        }

        /// <summary>
        /// Public rather than explicit, so it can also be called directly on the sink. It reads the
        /// field once before testing and invoking it, and returns S_OK whether or not anyone is
        /// subscribed.
        /// </summary>
        public int OpenCompoundViewChange() {
            SimpleHandler handler = openCompoundViewChanged;
            if (handler != null)
                handler();
            return (int)HRESULT.S_OK;
        }

        /// <summary>
        /// Mirror of OpenCompoundViewChange for the closing notification, using the separate close
        /// list.
        /// </summary>
        public int CloseCompoundViewChange() {
            SimpleHandler handler = closeCompoundViewChanged;
            if (handler != null)
                handler();
            return (int)HRESULT.S_OK;
        }
        /// <summary>
        /// Probe that doesn't throw: it returns false for a null buffer, a buffer without
        /// IConnectionPointContainer, a failed HRESULT or a null point, and true only when every
        /// check passes.
        /// </summary>
        public static bool SupportsEventSink(IVsTextBuffer buffer) {
            if (buffer == null)
                return false;
            IConnectionPointContainer cpc = buffer as IConnectionPointContainer;
            if (cpc == null)
            	return false;
            Guid rxguid = typeof(IVsCompoundViewChange).GUID;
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
