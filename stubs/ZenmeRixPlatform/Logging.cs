// Stand-in for the vendor platform's diagnostics loggers: each area's Log writes its messages to
// System.Diagnostics.Trace, indented by the nesting level, through the master log (on or off, the
// last messages kept, copied to the disk log when asked).
using System;
using System.Diagnostics;

namespace DevExpress.SolriNex.Diagnostics
{
    internal static class LogWriter
    {
        public static void Write(string area, string kind, string format, object[] args)
        {
            if (!MasterLog.EnableLoggingMessages)
                return;
            string text = args == null || args.Length == 0 ? format : string.Format(format, args);
            string line = string.Format("[{0}] {1}: {2}", area, kind, text);
            Trace.WriteLine(line);
            MasterLog.Keep(line);
        }

        public static void WriteWithStackTrace(string area, string kind, string format, object[] args)
        {
            Write(area, kind, format, args);
            Trace.WriteLine(new StackTrace(2, false).ToString());
        }

        public static void WriteException(string area, string message, Exception e)
        {
            Write(area, "Exception", "{0} {1}", new object[] { message, e });
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics
{
    /// <summary>
    /// The log every area's messages go through: whether they are logged at all, the last ones
    /// kept (as many as the capacity) and, when asked, each one written to the disk log too.
    /// </summary>
    public static class MasterLog
    {
        static readonly System.Collections.Generic.Queue<string> _Messages = new System.Collections.Generic.Queue<string>();
        static int _Capacity = 1000;

        public static bool EnableLoggingMessages { get; set; } = true;
        public static bool LogToDisk { get; set; }

        public static void SetCapacity(int capacity)
        {
            lock (_Messages)
            {
                _Capacity = Math.Max(0, capacity);
                while (_Messages.Count > _Capacity)
                    _Messages.Dequeue();
            }
        }

        internal static void Keep(string line)
        {
            lock (_Messages)
            {
                _Messages.Enqueue(line);
                while (_Messages.Count > _Capacity)
                    _Messages.Dequeue();
            }
            if (LogToDisk)
                DevExpress.SolriNex.Diagnostics.DiskLogManager.SendLine("MasterLog", line);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Internal
{
    public static class Log
    {
        public static void SendError(string message)
        {
            LogWriter.Write("Internal", "Error", message, null);
        }

        public static void SendErrorWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Internal", "Error", format, args);
        }

        public static void SendWarningWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Internal", "Warning", format, args);
        }

        public static void IncreaseLevel(string message)
        {
            LogWriter.Write("Internal", "Begin", message, null);
            Trace.Indent();
        }

        public static void DecreaseLevel()
        {
            Trace.Unindent();
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Core
{
    public static partial class Log
    {
        public static void SendMsg(DevExpress.SolriNex.Common.ImageType image, string format, params object[] args)
        {
            LogWriter.Write("Core", image.ToString(), format, args);
        }

        public static void SendErrorWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Core", "Error", format, args);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("Core", message, e);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Menus
{
    public static partial class Log
    {
        public static void SendErrorWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Menus", "Error", format, args);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("Menus", message, e);
        }

        public static void SendException(Exception e)
        {
            LogWriter.WriteException("Menus", string.Empty, e);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.UserInterface
{
    public static class Log
    {
        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("UserInterface", "Error", format, args);
        }
    }
}
