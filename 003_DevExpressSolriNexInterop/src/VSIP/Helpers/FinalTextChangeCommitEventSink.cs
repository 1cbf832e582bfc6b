/*
 * Relays a text buffer's final text-change commit notifications to the ChangesCommitted .NET
 * event. GetConnectionPoint finds the buffer's IVsFinalTextChangeCommitEvents connection point for
 * the ConnectionPointEventSink base. OnChangesCommitted is the callback that forwards the gesture
 * flags and the changed span. SupportsEventSink lets callers check a buffer before constructing
 * the sink, whose constructor throws on null.
 */
using System;
using System.Threading;
using DevExpress.SolriNex.Interop.OLE;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Interop.VSIP.Helpers {
    public class FinalTextChangeCommitEventSink : ConnectionPointEventSink, IVsFinalTextChangeCommitEvents {
        private IVsTextBuffer _Buffer;
        /// <summary>
        /// Null until someone subscribes; the compare-and-swap accessors replace it as a whole.
        /// </summary>
        private TextChangeCommittedEventhandler changesCommitted;
        public event TextChangeCommittedEventhandler ChangesCommitted {
            add {
                // Combine with the snapshot and publish only if no other thread replaced the field
                // in the meantime. On a conflict, the newer delegate that CompareExchange returns
                // becomes the snapshot and the loop repeats.
                TextChangeCommittedEventhandler currentEvent = changesCommitted;
                TextChangeCommittedEventhandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    TextChangeCommittedEventhandler newEvent = (TextChangeCommittedEventhandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref changesCommitted, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                TextChangeCommittedEventhandler currentEvent = changesCommitted;
                TextChangeCommittedEventhandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    // Removing a handler that is not subscribed leaves the list unchanged, and
                    // removing the last one leaves null.
                    TextChangeCommittedEventhandler newEvent = (TextChangeCommittedEventhandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref changesCommitted, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        public FinalTextChangeCommitEventSink(IVsTextBuffer buffer) {
            if (buffer == null)
            	throw new ArgumentNullException("buffer");
            _Buffer = buffer;
        }

        /// <summary>
        /// Returns null rather than throwing when no connection point is available.
        /// </summary>
        protected override IConnectionPoint GetConnectionPoint() {
            IConnectionPointContainer cpc = _Buffer as IConnectionPointContainer;
            if (cpc == null)
            	return null;
            Guid rxguid = typeof(IVsFinalTextChangeCommitEvents).GUID;
            IConnectionPoint rcp;
            int hr = cpc.FindConnectionPoint(ref rxguid, out rcp);
            if (!HRESULT.Succeeded(hr))
				return null;
            return rcp;
        }

        /// <summary>
        /// The span arrives by ref but is handed to handlers as a plain argument, so a handler
        /// cannot assign a new span back to the caller's variable. The method has no HRESULT to
        /// return.
        /// </summary>
        public void OnChangesCommitted(ChangeCommitGestureFlags flags, ref TextSpan changed) {
            TextChangeCommittedEventhandler handler = changesCommitted;
            if (handler != null)
                handler(flags, changed);
        }
        /// <summary>
        /// True only when the buffer is a connection point container and FindConnectionPoint
        /// succeeds with a non-null point.
        /// </summary>
        public static bool SupportsEventSink(IVsTextBuffer buffer) {
            if (buffer == null)
                return false;
            IConnectionPointContainer cpc = buffer as IConnectionPointContainer;
            if (cpc == null)
            	return false;
            Guid rxguid = typeof(IVsFinalTextChangeCommitEvents).GUID;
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
