/*
 * Relays a text buffer's preliminary text-change commit notifications to the ChangesCommitted .NET
 * event. One OnChangesCommitted method implements both the preliminary and the final commit
 * interfaces. GetConnectionPoint and SupportsEventSink, however, look up only the preliminary
 * interface's connection point on the buffer. Subscribers are added and removed with
 * compare-and-swap loops, so they may change while callbacks run.
 */
using System;
using System.Threading;
using DevExpress.SolriNex.Interop.OLE;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Interop.VSIP.Helpers {
    public class PreliminaryTextChangeCommitEventSink : ConnectionPointEventSink, IVsPreliminaryTextChangeCommitEvents, IVsFinalTextChangeCommitEvents {
        private IVsTextBuffer _Buffer;
        /// <summary>
        /// Single subscriber list shared by both interfaces' callbacks, because one method
        /// implements both.
        /// </summary>
        private TextChangeCommittedEventhandler changesCommitted;
        public event TextChangeCommittedEventhandler ChangesCommitted {
            add {
                // Lock-free add: publish the combined delegate only if the field still equals the
                // snapshot that was taken. Otherwise retry with the value CompareExchange
                // returned.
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
                    // Delegate.Remove leaves the list unchanged for an unknown handler and leaves
                    // null once the last handler is gone.
                    TextChangeCommittedEventhandler newEvent = (TextChangeCommittedEventhandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref changesCommitted, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        public PreliminaryTextChangeCommitEventSink(IVsTextBuffer buffer) {
            if (buffer == null)
            	throw new ArgumentNullException("buffer");
            _Buffer = buffer;
        }

        protected override IConnectionPoint GetConnectionPoint() {
            IConnectionPointContainer cpc = _Buffer as IConnectionPointContainer;
            if (cpc == null)
            	return null;
            // The requested IID is the preliminary interface's, so this is not the final
            // interface's connection point on the buffer.
            Guid rxguid = typeof(IVsPreliminaryTextChangeCommitEvents).GUID;
            IConnectionPoint rcp;
            int hr = cpc.FindConnectionPoint(ref rxguid, out rcp);
            if (!HRESULT.Succeeded(hr))
				return null;
            return rcp;
        }

        /// <summary>
        /// Implements OnChangesCommitted for both interfaces. The ref span is passed on by value,
        /// so handlers cannot replace the caller's span.
        /// </summary>
        public void OnChangesCommitted(ChangeCommitGestureFlags flags, ref TextSpan changed) {
            TextChangeCommittedEventhandler handler = changesCommitted;
            if (handler != null)
                handler(flags, changed);
        }
        /// <summary>
        /// Probes for the same preliminary connection point as GetConnectionPoint. It returns false
        /// instead of throwing on null input or on any failure.
        /// </summary>
        public static bool SupportsEventSink(IVsTextBuffer buffer) {
            if (buffer == null)
                return false;
            IConnectionPointContainer cpc = buffer as IConnectionPointContainer;
            if (cpc == null)
            	return false;
            Guid rxguid = typeof(IVsPreliminaryTextChangeCommitEvents).GUID;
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
