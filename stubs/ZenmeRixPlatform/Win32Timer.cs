// Stand-in for the vendor platform's window timer (DevExpress.ZenmeRix.Win32.Timer), as the plug-in
// core's idle monitor and adornment updates use it: a System.Windows.Forms.Timer that also tells
// whether it is being or has been disposed.
using System;

namespace DevExpress.ZenmeRix.Win32
{
    public class Timer : IDisposable
    {
        private readonly System.Windows.Forms.Timer _Timer = new System.Windows.Forms.Timer();

        public Timer()
        {
        }

        public Timer(int interval)
        {
            _Timer.Interval = interval;
        }

        public int Interval
        {
            get { return _Timer.Interval; }
            set { _Timer.Interval = value; }
        }

        public bool Enabled
        {
            get { return _Timer.Enabled; }
            set { _Timer.Enabled = value; }
        }

        public bool IsDisposing { get; private set; }
        public bool IsDisposed { get; private set; }

        public event EventHandler Tick
        {
            add { _Timer.Tick += value; }
            remove { _Timer.Tick -= value; }
        }

        public void Start()
        {
            _Timer.Start();
        }

        public void Stop()
        {
            _Timer.Stop();
        }

        public void Dispose()
        {
            if (IsDisposed)
                return;
            IsDisposing = true;
            _Timer.Dispose();
            IsDisposing = false;
            IsDisposed = true;
        }
    }
}
