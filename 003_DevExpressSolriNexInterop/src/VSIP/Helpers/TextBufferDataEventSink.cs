/*
 * Exposes a text buffer's data notifications as the FileChanged and LoadCompleted .NET events.
 * GetConnectionPoint looks up the buffer's IVsTextBufferDataEvents connection point for the
 * ConnectionPointEventSink base. OnFileChanged and OnLoadCompleted are the callbacks, and each
 * reads its backing delegate once and invokes it if set. SupportsEventSink performs the same
 * lookup without constructing a sink, whose constructor throws on a null buffer.
 */
using System;
using System.Threading;
using DevExpress.SolriNex.Interop.OLE;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Interop.VSIP.Helpers {
    public class TextBufferDataEventSink : ConnectionPointEventSink, IVsTextBufferDataEvents {
        /// <summary>
        /// Buffer searched for the connection point; never null once the sink is constructed.
        /// </summary>
        private IVsTextBuffer _Buffer;

        /// <summary>
        /// Null until the first FileChanged subscriber; the accessors replace it as a whole.
        /// </summary>
        private FileChangedEventHandler fileChanged;
        public event FileChangedEventHandler FileChanged {
            add {
                // Lock-free add: combine with a snapshot and publish only if the field still holds
                // it. Otherwise CompareExchange returns the newer delegate and the combine is
                // retried. The object casts keep the exit test to reference identity.
                FileChangedEventHandler currentEvent = fileChanged;
                FileChangedEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    FileChangedEventHandler newEvent = (FileChangedEventHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref fileChanged, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                FileChangedEventHandler currentEvent = fileChanged;
                FileChangedEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    // An unknown handler leaves the list unchanged, and removing the last one
                    // resets the field to null.
                    FileChangedEventHandler newEvent = (FileChangedEventHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref fileChanged, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }
        /// <summary>
        /// Separate list for LoadCompleted; adding or removing a FileChanged handler never touches
        /// it.
        /// </summary>
        private LoadCompletedEventHandler loadCompleted;
        public event LoadCompletedEventHandler LoadCompleted {
            add {
                LoadCompletedEventHandler currentEvent = loadCompleted;
                LoadCompletedEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    LoadCompletedEventHandler newEvent = (LoadCompletedEventHandler)Delegate.Combine(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref loadCompleted, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
            remove {
                LoadCompletedEventHandler currentEvent = loadCompleted;
                LoadCompletedEventHandler initialEvent;
                do {
                    initialEvent = currentEvent;
                    LoadCompletedEventHandler newEvent = (LoadCompletedEventHandler)Delegate.Remove(initialEvent, value);
                    currentEvent = Interlocked.CompareExchange(ref loadCompleted, newEvent, initialEvent);
                } while((object)currentEvent != (object)initialEvent);
            }
        }

        public TextBufferDataEventSink(IVsTextBuffer buffer) {
            if (buffer == null)
            	throw new ArgumentNullException("buffer");
            _Buffer = buffer;
        }

        /// <summary>
        /// Returns null rather than throwing when the buffer is not a container or the lookup
        /// HRESULT fails; on success the point is returned as given.
        /// </summary>
        protected override IConnectionPoint GetConnectionPoint() {
            IConnectionPointContainer cpc = _Buffer as IConnectionPointContainer;
            if (cpc == null)
            	return null;
            Guid rxguid = typeof(IVsTextBufferDataEvents).GUID;
            IConnectionPoint rcp;
            int hr = cpc.FindConnectionPoint(ref rxguid, out rcp);
            if (!HRESULT.Succeeded(hr))
				return null;
            return rcp;
        }

        /// <summary>
        /// grfChange and dwFileAttrs are forwarded as raw uint bit masks. Unlike OnLoadCompleted,
        /// this method returns nothing.
        /// </summary>
        public void OnFileChanged(uint grfChange, uint dwFileAttrs) {
            FileChangedEventHandler handler = fileChanged;
            if (handler != null)
                handler(grfChange, dwFileAttrs);
        }
        /// <summary>
        /// fReload is passed straight through, and S_OK is returned whether or not a handler is
        /// attached.
        /// </summary>
        public int OnLoadCompleted(bool fReload) {
            LoadCompletedEventHandler handler = loadCompleted;
            if (handler != null)
                handler(fReload);
            return (int)HRESULT.S_OK;
        }
        /// <summary>
        /// True only for a non-null buffer that is a connection point container and yields a
        /// non-null point with a successful HRESULT. Every other case gives false, never an
        /// exception.
        /// </summary>
        public static bool SupportsEventSink(IVsTextBuffer buffer) {
            if (buffer == null)
                return false;
            IConnectionPointContainer cpc = buffer as IConnectionPointContainer;
            if (cpc == null)
            	return false;
            Guid rxguid = typeof(IVsTextBufferDataEvents).GUID;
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
