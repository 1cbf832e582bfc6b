// Stand-in for the vendor platform's synchronization manager (DevExpress.ZenmeRix.Threading): runs a
// call on the thread the plug-in core's user interface lives on, through a hidden Windows Forms
// control made on the first thread that uses the manager (the core's start-up on the UI thread).
using System;
using System.Windows.Forms;

namespace DevExpress.ZenmeRix.Threading
{
    public static class SynchronizationManager
    {
        private static readonly object _Lock = new object();
        private static Control _Marshaler;

        private static Control Marshaler
        {
            get
            {
                lock (_Lock)
                {
                    if (_Marshaler == null)
                    {
                        _Marshaler = new Control();
                        // Reading the handle makes the window on this thread.
                        IntPtr handle = _Marshaler.Handle;
                    }
                    return _Marshaler;
                }
            }
        }

        public static bool InvokeRequired
        {
            get { return Marshaler.InvokeRequired; }
        }

        public static IAsyncResult BeginInvoke(Delegate method, params object[] args)
        {
            return Marshaler.BeginInvoke(method, args);
        }

        public static object EndInvoke(IAsyncResult result)
        {
            return Marshaler.EndInvoke(result);
        }

        /// <summary>
        /// Runs the call on the UI thread and waits for it (at once when already there).
        /// </summary>
        public static object Invoke(Delegate method, params object[] args)
        {
            Control marshaler = Marshaler;
            if (!marshaler.InvokeRequired)
                return method.DynamicInvoke(args);
            return marshaler.Invoke(method, args);
        }
    }
}
