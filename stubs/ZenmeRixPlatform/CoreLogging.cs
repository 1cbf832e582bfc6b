// Stand-in for the vendor platform's diagnostics loggers of the plug-in core's areas (001): each
// area's Log writes to System.Diagnostics.Trace through LogWriter, as Logging.cs does.
using System;
using System.Diagnostics;

namespace DevExpress.SolriNex.Diagnostics.Core
{
    public static partial class Log
    {
        public static void SendMsg(string format, params object[] args)
        {
            LogWriter.Write("Core", "Message", format, args);
        }

        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("Core", "Error", format, args);
        }

        public static void SendWarning(string format, params object[] args)
        {
            LogWriter.Write("Core", "Warning", format, args);
        }

        public static void SendWarningWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Core", "Warning", format, args);
        }

        public static void SendStackTrace(DevExpress.SolriNex.Common.ImageType image, string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Core", image.ToString(), format, args);
        }

        public static void SendExceptionSync(Exception e)
        {
            LogWriter.WriteException("Core", string.Empty, e);
        }

        public static void Enter(string format, params object[] args)
        {
            LogWriter.Write("Core", "Enter", format, args);
            Trace.Indent();
        }

        public static void Exit()
        {
            Trace.Unindent();
        }

        public static void Exit(string format, params object[] args)
        {
            Trace.Unindent();
            LogWriter.Write("Core", "Exit", format, args);
        }

        public static void Exit(DevExpress.SolriNex.Common.ImageType image, string format, params object[] args)
        {
            Trace.Unindent();
            LogWriter.Write("Core", image.ToString(), format, args);
        }

        public static void SendException(Exception e)
        {
            LogWriter.WriteException("Core", string.Empty, e);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.General
{
    public static partial class Log
    {
        public static void SendErrorWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("General", "Error", format, args);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("General", message, e);
        }

        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("General", "Error", format, args);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Templates
{
    public static class Log
    {
        public static void SendErrorWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Templates", "Error", format, args);
        }

        public static void SendException(Exception e)
        {
            LogWriter.WriteException("Templates", string.Empty, e);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("Templates", message, e);
        }

        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("Templates", "Error", format, args);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Events
{
    public static class Log
    {
        public static void SendMsg(string format, params object[] args)
        {
            LogWriter.Write("Events", "Message", format, args);
        }

        public static void SendErrorWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Events", "Error", format, args);
        }

        public static void SendWarning(string format, params object[] args)
        {
            LogWriter.Write("Events", "Warning", format, args);
        }

        public static void SendWarningWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Events", "Warning", format, args);
        }

        public static void SendException(Exception e)
        {
            LogWriter.WriteException("Events", string.Empty, e);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("Events", message, e);
        }

        public static void Enter(string format, params object[] args)
        {
            LogWriter.Write("Events", "Enter", format, args);
            Trace.Indent();
        }

        public static void Exit()
        {
            Trace.Unindent();
        }

        public static void Exit(string format, params object[] args)
        {
            Trace.Unindent();
            LogWriter.Write("Events", "Exit", format, args);
        }

        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("Events", "Error", format, args);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Documents
{
    public static partial class Log
    {
        public static void SendException(Exception e)
        {
            LogWriter.WriteException("Documents", string.Empty, e);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("Documents", message, e);
        }

        public static void SendErrorWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Documents", "Error", format, args);
        }

        public static void Enter(string format, params object[] args)
        {
            LogWriter.Write("Documents", "Enter", format, args);
            Trace.Indent();
        }

        public static void Exit()
        {
            Trace.Unindent();
        }

        public static void Exit(string format, params object[] args)
        {
            Trace.Unindent();
            LogWriter.Write("Documents", "Exit", format, args);
        }

        public static void SendMsg(string format, params object[] args)
        {
            LogWriter.Write("Documents", "Message", format, args);
        }

        public static void SendWarning(string format, params object[] args)
        {
            LogWriter.Write("Documents", "Warning", format, args);
        }

        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("Documents", "Error", format, args);
        }

        public static void SendWarningWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Documents", "Warning", format, args);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Messages
{
    public static class Log
    {
        public static void SendErrorWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Messages", "Error", format, args);
        }

        public static void SendException(Exception e)
        {
            LogWriter.WriteException("Messages", string.Empty, e);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("Messages", message, e);
        }

        public static void SendStackTrace(DevExpress.SolriNex.Common.ImageType image, string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Messages", image.ToString(), format, args);
        }

        public static void SendStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Messages", "Message", format, args);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.TextViews
{
    public static class Log
    {
        public static void SendErrorWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("TextViews", "Error", format, args);
        }

        public static void SendMsg(string format, params object[] args)
        {
            LogWriter.Write("TextViews", "Message", format, args);
        }

        public static void Enter(string format, params object[] args)
        {
            LogWriter.Write("TextViews", "Enter", format, args);
            Trace.Indent();
        }

        public static void Exit()
        {
            Trace.Unindent();
        }

        public static void Exit(string format, params object[] args)
        {
            Trace.Unindent();
            LogWriter.Write("TextViews", "Exit", format, args);
        }

        public static void SendWarning(string format, params object[] args)
        {
            LogWriter.Write("TextViews", "Warning", format, args);
        }

        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("TextViews", "Error", format, args);
        }

        public static void SendException(Exception e)
        {
            LogWriter.WriteException("TextViews", string.Empty, e);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("TextViews", message, e);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Commands
{
    public static partial class Log
    {
        public static void SendMsg(string format, params object[] args)
        {
            LogWriter.Write("Commands", "Message", format, args);
        }

        public static void SendWarningWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("Commands", "Warning", format, args);
        }

        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("Commands", "Error", format, args);
        }

        public static void SendException(Exception e)
        {
            LogWriter.WriteException("Commands", string.Empty, e);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("Commands", message, e);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Wizards
{
    public static class Log
    {
        public static void SendWarning(string format, params object[] args)
        {
            LogWriter.Write("Wizards", "Warning", format, args);
        }

        public static void SendMsg(string format, params object[] args)
        {
            LogWriter.Write("Wizards", "Message", format, args);
        }

        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("Wizards", "Error", format, args);
        }

        public static void SendException(Exception e)
        {
            LogWriter.WriteException("Wizards", string.Empty, e);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("Wizards", message, e);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Interop
{
    public static class Log
    {
        public static void SendException(Exception e)
        {
            LogWriter.WriteException("Interop", string.Empty, e);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("Interop", message, e);
        }
    }
}

namespace DevExpress.ZenmeRix.Diagnostics
{
    using DevExpress.SolriNex.Diagnostics;

    /// <summary>
    /// The text buffers' area: its logger is TextBuffers.Log.
    /// </summary>
    public static partial class TextBuffers
    {
        public static partial class Log
        {
            public static void SendErrorWithStackTrace(string format, params object[] args)
            {
                LogWriter.WriteWithStackTrace("TextBuffers", "Error", format, args);
            }

            public static void SendWarningWithStackTrace(string format, params object[] args)
            {
                LogWriter.WriteWithStackTrace("TextBuffers", "Warning", format, args);
            }

            public static void SendError(string format, params object[] args)
            {
                LogWriter.Write("TextBuffers", "Error", format, args);
            }

            public static void Enter(string format, params object[] args)
            {
                LogWriter.Write("TextBuffers", "Enter", format, args);
                Trace.Indent();
            }

            public static void Exit()
            {
                Trace.Unindent();
            }

            public static void Exit(string format, params object[] args)
            {
                Trace.Unindent();
                LogWriter.Write("TextBuffers", "Exit", format, args);
            }
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Menus
{
    public static partial class Log
    {
        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("Menus", "Error", format, args);
        }
    }
}
