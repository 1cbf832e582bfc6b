/*
 * Turns running document table notifications into .NET events. Unlike the connection point sinks,
 * this class registers itself with a service. Start passes the sink to the running document
 * table's AdviseRunningDocTableEvents, reports whether the HRESULT succeeded and yields a cookie,
 * which Stop later hands to UnadviseRunningDocTableEvents. Each On method reads its own backing
 * delegate once, invokes it if set and returns S_OK. Subscribers are added and removed through
 * compare-and-swap accessors, so they can change while callbacks are being raised.
 */
using System;
using System.Threading;
using System.ComponentModel;
using DevExpress.SolriNex.Interop.OLE;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Interop.VSIP.Helpers {
    public class RunningDocTableEventSink : EventSink, IVsRunningDocTableEvents3, IVsRunningDocTableEvents2, IVsRunningDocTableEvents {
        /// <summary>
        /// Result returned from every callback, whether or not a handler ran and whatever the
        /// handlers did.
        /// </summary>
        private const int S_OK = 0;

        /// <summary>
        /// Backing delegate for AfterAttributeChange; null until the first subscriber. Each event
        /// in this class has its own field, so subscribing to one never affects another.
        /// </summary>
        private DocCookieAttribChangeEventHandler afterAttributeChange;
        public event DocCookieAttribChangeEventHandler AfterAttributeChange {
            add {
                // Compare-and-swap loop used by every accessor in this class. It combines the
                // handler with a snapshot of the field, and CompareExchange installs the result
                // only if the field still holds that snapshot. A concurrent change makes
                // CompareExchange return the newer delegate, which becomes the next snapshot, so
                // both updates survive. The object casts make the exit test compare references,
                // because two distinct delegates with equal invocation lists compare equal under
                // delegate ==.
                DocCookieAttribChangeEventHandler currentEvent = afterAttributeChange;
                DocCookieAttribChangeEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieAttribChangeEventHandler newEvent = (DocCookieAttribChangeEventHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref afterAttributeChange, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                DocCookieAttribChangeEventHandler currentEvent = afterAttributeChange;
                DocCookieAttribChangeEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    // Removes the last matching occurrence, so a handler added twice needs two
                    // removals. An unknown handler is ignored, and removing the only handler
                    // resets the field to null.
                    DocCookieAttribChangeEventHandler newEvent = (DocCookieAttribChangeEventHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref afterAttributeChange, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        /// <summary>
        /// Subscribers for the extended attribute change, kept apart from AfterAttributeChange.
        /// Besides the cookie and flags, they receive the old and new hierarchy, item id and
        /// document name.
        /// </summary>
        private DocCookieAttribChangeExEventHandler afterAttributeChangeEx;
        public event DocCookieAttribChangeExEventHandler AfterAttributeChangeEx {
            add {
                DocCookieAttribChangeExEventHandler currentEvent = afterAttributeChangeEx;
                DocCookieAttribChangeExEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieAttribChangeExEventHandler newEvent = (DocCookieAttribChangeExEventHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref afterAttributeChangeEx, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                DocCookieAttribChangeExEventHandler currentEvent = afterAttributeChangeEx;
                DocCookieAttribChangeExEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieAttribChangeExEventHandler newEvent = (DocCookieAttribChangeExEventHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref afterAttributeChangeEx, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        /// <summary>
        /// Backing delegate for AfterDocumentWindowHide; handlers receive the cookie and the window
        /// frame that was hidden.
        /// </summary>
        private DocCookieAfterWindowHideHandler afterDocumentWindowHide;
        public event DocCookieAfterWindowHideHandler AfterDocumentWindowHide {
            add {
                DocCookieAfterWindowHideHandler currentEvent = afterDocumentWindowHide;
                DocCookieAfterWindowHideHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieAfterWindowHideHandler newEvent = (DocCookieAfterWindowHideHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref afterDocumentWindowHide, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                DocCookieAfterWindowHideHandler currentEvent = afterDocumentWindowHide;
                DocCookieAfterWindowHideHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieAfterWindowHideHandler newEvent = (DocCookieAfterWindowHideHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref afterDocumentWindowHide, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        /// <summary>
        /// Shares DocCookieLockEventHandler with BeforeLastDocumentUnlock, so the same method can
        /// be subscribed to both. Handlers get the lock type and the remaining read and edit lock
        /// counts.
        /// </summary>
        private DocCookieLockEventHandler afterFirstDocumentLock;
        public event DocCookieLockEventHandler AfterFirstDocumentLock {
            add {
                DocCookieLockEventHandler currentEvent = afterFirstDocumentLock;
                DocCookieLockEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieLockEventHandler newEvent = (DocCookieLockEventHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref afterFirstDocumentLock, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                DocCookieLockEventHandler currentEvent = afterFirstDocumentLock;
                DocCookieLockEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieLockEventHandler newEvent = (DocCookieLockEventHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref afterFirstDocumentLock, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        /// <summary>
        /// AfterSave and BeforeSave share DocCookieEventHandler, whose only argument is the
        /// document cookie.
        /// </summary>
        private DocCookieEventHandler afterSave;
        public event DocCookieEventHandler AfterSave {
            add {
                DocCookieEventHandler currentEvent = afterSave;
                DocCookieEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieEventHandler newEvent = (DocCookieEventHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref afterSave, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                DocCookieEventHandler currentEvent = afterSave;
                DocCookieEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieEventHandler newEvent = (DocCookieEventHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref afterSave, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        /// <summary>
        /// Backing delegate for BeforeDocumentWindowShow; handlers get the cookie, the first-show
        /// flag and the frame.
        /// </summary>
        private DocCookieBeforeWindowShowHandler beforeDocumentWindowShow;
        public event DocCookieBeforeWindowShowHandler BeforeDocumentWindowShow {
            add {
                DocCookieBeforeWindowShowHandler currentEvent = beforeDocumentWindowShow;
                DocCookieBeforeWindowShowHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieBeforeWindowShowHandler newEvent = (DocCookieBeforeWindowShowHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref beforeDocumentWindowShow, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                DocCookieBeforeWindowShowHandler currentEvent = beforeDocumentWindowShow;
                DocCookieBeforeWindowShowHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieBeforeWindowShowHandler newEvent = (DocCookieBeforeWindowShowHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref beforeDocumentWindowShow, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        /// <summary>
        /// Backing delegate for BeforeLastDocumentUnlock, with the same argument shape as
        /// AfterFirstDocumentLock.
        /// </summary>
        private DocCookieLockEventHandler beforeLastDocumentUnlock;
        public event DocCookieLockEventHandler BeforeLastDocumentUnlock {
            add {
                DocCookieLockEventHandler currentEvent = beforeLastDocumentUnlock;
                DocCookieLockEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieLockEventHandler newEvent = (DocCookieLockEventHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref beforeLastDocumentUnlock, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                DocCookieLockEventHandler currentEvent = beforeLastDocumentUnlock;
                DocCookieLockEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieLockEventHandler newEvent = (DocCookieLockEventHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref beforeLastDocumentUnlock, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        /// <summary>
        /// Backing delegate for BeforeSave, which is raised through OnBeforeSave.
        /// </summary>
        private DocCookieEventHandler beforeSave;
        public event DocCookieEventHandler BeforeSave {
            add {
                DocCookieEventHandler currentEvent = beforeSave;
                DocCookieEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieEventHandler newEvent = (DocCookieEventHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref beforeSave, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                DocCookieEventHandler currentEvent = beforeSave;
                DocCookieEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    DocCookieEventHandler newEvent = (DocCookieEventHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref beforeSave, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        /// <summary>
        /// Registers this sink with the running document table service and returns false on a
        /// failing HRESULT. Treat the cookie as meaningful only when true is returned, since it is
        /// the value Stop unregisters with.
        /// </summary>
        protected override bool Start(out uint cookie) {
            int hr = Services.VsRunningDocumentTable.AdviseRunningDocTableEvents(this, out cookie);
            if (!HRESULT.Succeeded(hr))
				return false;
            return true;
        }

        /// <summary>
        /// Unregisters using the cookie from Start. The HRESULT from UnadviseRunningDocTableEvents
        /// is discarded, so a failed unadvise goes unnoticed.
        /// </summary>
        protected override void Stop(uint cookie) {
            Services.VsRunningDocumentTable.UnadviseRunningDocTableEvents(cookie);
        }

        /// <summary>
        /// EditorBrowsable hides these public interface callbacks from editor completion, so
        /// consumers work with the events instead of calling the On methods.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int OnAfterFirstDocumentLock(int docCookie, _VSRDTFLAGS dwRDTLockType, int dwReadLocksRemaining, int dwEditLocksRemaining) {
            // The field is read once, so a removal on another thread between the check and the
            // call cannot leave a null delegate being invoked.
            DocCookieLockEventHandler handler = afterFirstDocumentLock;
            if (handler != null)
                handler(docCookie, dwRDTLockType, dwReadLocksRemaining, dwEditLocksRemaining);
            return S_OK;
        }

        /// <summary>
        /// Same pattern for the last-unlock notification. The lock type and remaining lock counts
        /// pass through unchanged.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
		public int OnBeforeLastDocumentUnlock(int docCookie, _VSRDTFLAGS dwRDTLockType, int dwReadLocksRemaining, int dwEditLocksRemaining) {
            DocCookieLockEventHandler handler = beforeLastDocumentUnlock;
            if (handler != null)
                handler(docCookie, dwRDTLockType, dwReadLocksRemaining, dwEditLocksRemaining);
            return S_OK;
        }

        /// <summary>
        /// Invokes AfterSave subscribers in the order they were added. An exception in one skips
        /// the rest and propagates out of the callback instead of S_OK being returned.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int OnAfterSave(int docCookie) {
            DocCookieEventHandler handler = afterSave;
            if (handler != null)
                handler(docCookie);
            return S_OK;
        }

        /// <summary>
        /// Forwards the attribute flags exactly as received, so handlers test the __VSRDTATTRIB
        /// bits themselves.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int OnAfterAttributeChange(int docCookie, __VSRDTATTRIB grfAttribs) {
            DocCookieAttribChangeEventHandler handler = afterAttributeChange;
            if (handler != null)
                handler(docCookie, grfAttribs);
            return S_OK;
        }

        /// <summary>
        /// The first-show flag and the frame are passed straight to handlers without any check.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int OnBeforeDocumentWindowShow(int docCookie, bool fFirstShow, IVsWindowFrame pFrame) {
            DocCookieBeforeWindowShowHandler handler = beforeDocumentWindowShow;
            if (handler != null)
                handler(docCookie, fFirstShow, pFrame);
            return S_OK;
        }

        /// <summary>
        /// Forwards the frame being hidden together with the cookie.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int OnAfterDocumentWindowHide(int docCookie, IVsWindowFrame pFrame) {
            DocCookieAfterWindowHideHandler handler = afterDocumentWindowHide;
            if (handler != null)
                handler(docCookie, pFrame);
            return S_OK;
        }

        /// <summary>
        /// The old and new hierarchy pointers arrive as IntPtr and are forwarded as they are,
        /// without being wrapped in objects or released here.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int OnAfterAttributeChangeEx(int docCookie, __VSRDTATTRIB grfAttribs, IntPtr pHierOld, int itemidOld, string pszMkDocumentOld, IntPtr pHierNew, int itemidNew, string pszMkDocumentNew) {
            DocCookieAttribChangeExEventHandler handler = afterAttributeChangeEx;
            if (handler != null)
                handler(docCookie, grfAttribs, pHierOld, itemidOld, pszMkDocumentOld, pHierNew, itemidNew, pszMkDocumentNew);
            return S_OK;
        }
        /// <summary>
        /// Raises BeforeSave. Handlers have no way to change the returned S_OK other than by
        /// throwing.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int OnBeforeSave(int docCookie) {
            DocCookieEventHandler handler = beforeSave;
            if (handler != null)
                handler(docCookie);
            return S_OK;
        }
    }
}
