// Stand-in for the vendor platform's timers (DevExpress.SolriNex.Common.Timers): the timer
// contract the core's settings service hands out, and its Windows Forms timer.
using System;

namespace DevExpress.SolriNex.Common.Timers
{
    public interface ITimer
    {
        /// <summary>
        /// A new timer of the same kind, ticking every interval milliseconds.
        /// </summary>
        ITimer CreateTimer(int interval);
        void Start();
        void Stop();
        event EventHandler Tick;
    }

    /// <summary>
    /// A timer of the UI thread (System.Windows.Forms.Timer).
    /// </summary>
    public class WinFormTimer : ITimer
    {
        private readonly System.Windows.Forms.Timer _Timer;

        public WinFormTimer(int interval)
        {
            _Timer = new System.Windows.Forms.Timer();
            _Timer.Interval = interval;
        }

        public ITimer CreateTimer(int interval)
        {
            return new WinFormTimer(interval);
        }

        public void Start()
        {
            _Timer.Start();
        }

        public void Stop()
        {
            _Timer.Stop();
        }

        public event EventHandler Tick
        {
            add { _Timer.Tick += value; }
            remove { _Timer.Tick -= value; }
        }
    }
}
