// Stand-in for the vendor platform's parser-area logger (DevExpress.SolriNex.Diagnostics.Parser.Log):
// writes through the same LogWriter as the other areas' loggers.
using System;

namespace DevExpress.SolriNex.Diagnostics.Parser
{
    public static class Log
    {
        public static void SendMsg(string format, params object[] args)
        {
            LogWriter.Write("Parser", "Message", format, args);
        }

        public static void Send(string message)
        {
            LogWriter.Write("Parser", "Message", "{0}", new object[] { message });
        }

        public static void SendWarning(string message)
        {
            LogWriter.Write("Parser", "Warning", "{0}", new object[] { message });
        }

        public static void SendError(string message)
        {
            LogWriter.Write("Parser", "Error", "{0}", new object[] { message });
        }

        public static void SendErrorWithStackTrace(string message)
        {
            LogWriter.WriteWithStackTrace("Parser", "Error", "{0}", new object[] { message });
        }

        public static void SendException(Exception e)
        {
            LogWriter.WriteException("Parser", string.Empty, e);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("Parser", message, e);
        }

        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("Parser", "Error", format, args);
        }

        public static void SendStackTrace(ImageType image, string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Parser", image.ToString(), format, args);
        }

        public static void Enter(string format, params object[] args)
        {
            LogWriter.Write("Parser", "Enter", format, args);
            System.Diagnostics.Trace.Indent();
        }

        public static void Exit()
        {
            System.Diagnostics.Trace.Unindent();
        }
    }

    /// <summary>
    /// The kinds of message the parser area's log marks an entry with.
    /// </summary>
    public enum ImageType
    {
        Warning
    }
}
