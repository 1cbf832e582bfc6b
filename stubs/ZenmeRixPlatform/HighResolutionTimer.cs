// Stand-in for the vendor platform's high-resolution timer (DevExpress.ZenmeRix.Win32), as the
// plug-in core (001) times its start-up, font loading and providers' work: a System.Diagnostics
// stopwatch, read in milliseconds.
using System.Diagnostics;

namespace DevExpress.ZenmeRix.Win32
{
    public class HighResolutionTimer
    {
        private readonly Stopwatch _Stopwatch = new Stopwatch();

        public HighResolutionTimer(bool start)
        {
            if (start)
                Start();
        }

        public static HighResolutionTimer StartNew()
        {
            return new HighResolutionTimer(true);
        }

        /// <summary>
        /// Starts a new measure from zero.
        /// </summary>
        public void Start()
        {
            _Stopwatch.Reset();
            _Stopwatch.Start();
        }

        /// <summary>
        /// Stops and returns the milliseconds measured since Start.
        /// </summary>
        public double Stop()
        {
            _Stopwatch.Stop();
            return _Stopwatch.Elapsed.TotalMilliseconds;
        }

        public override string ToString()
        {
            return string.Format("{0:0.###} ms", _Stopwatch.Elapsed.TotalMilliseconds);
        }
    }
}
