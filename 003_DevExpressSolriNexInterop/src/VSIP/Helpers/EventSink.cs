using System;
using DevExpress.SolriNex.Interop.OLE;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Interop.VSIP.Helpers
{
    /// <summary>
    /// Base of the event sinks: Connect registers the sink with its source and keeps the cookie the
    /// source hands back; Disconnect gives that cookie back.
    /// </summary>
    public abstract class EventSink
    {
        private uint _Cookie;
        private bool _Connected;

        protected abstract bool Start(out uint cookie);
        protected abstract void Stop(uint cookie);

        public bool Connect()
        {
            if (!_Connected)
                _Connected = Start(out _Cookie);
            return _Connected;
        }

        public void Disconnect()
        {
            if (!_Connected)
                return;
            _Connected = false;
            Stop(_Cookie);
        }
    }

    /// <summary>
    /// A sink that advises the connection point its subclass finds; with no connection point it
    /// does not connect.
    /// </summary>
    public abstract class ConnectionPointEventSink : EventSink
    {
        private IConnectionPoint _ConnectionPoint;

        protected abstract IConnectionPoint GetConnectionPoint();

        protected override bool Start(out uint cookie)
        {
            cookie = 0;
            IConnectionPoint connectionPoint = GetConnectionPoint();
            if (connectionPoint == null)
                return false;
            if (!HRESULT.Succeeded(connectionPoint.Advise(this, out cookie)))
                return false;
            _ConnectionPoint = connectionPoint;
            return true;
        }

        protected override void Stop(uint cookie)
        {
            IConnectionPoint connectionPoint = _ConnectionPoint;
            _ConnectionPoint = null;
            if (connectionPoint != null)
                connectionPoint.Unadvise(cookie);
        }
    }
}
