// Stand-in for more of the vendor platform's diagnostics loggers of the plug-in core's areas (001):
// the tool windows', regular expressions', contexts' and profiling's loggers, and what the core, documents, commands and
// text buffers loggers send beyond CoreLogging.cs; all write to System.Diagnostics.Trace through
// LogWriter. GetExecutingPlugIn names the plug-in whose code is running: the first assembly on the
// call stack that is not the core's, the platform's or the framework's.
using System;
using System.Diagnostics;
using System.Reflection;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Diagnostics
{
    internal static class ExecutingPlugIn
    {
        static bool IsOwnOrFramework(Assembly assembly)
        {
            string name = assembly.GetName().Name;
            return assembly == typeof(ExecutingPlugIn).Assembly || name == "DevExpress.SolriNex.Core"
                || name == "mscorlib" || name == "System" || name.StartsWith("System.");
        }

        /// <summary>
        /// The name of the first assembly on the stack outside the core, the platform and the
        /// framework; empty when there is none.
        /// </summary>
        public static string GetName()
        {
            foreach (StackFrame frame in new StackTrace(1, false).GetFrames() ?? new StackFrame[0])
            {
                MethodBase method = frame.GetMethod();
                if (method == null || method.DeclaringType == null)
                    continue;
                Assembly assembly = method.DeclaringType.Assembly;
                if (!IsOwnOrFramework(assembly))
                    return assembly.GetName().Name;
            }
            return string.Empty;
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Core
{
    public static partial class Log
    {
        public static void Send(string format, params object[] args)
        {
            LogWriter.Write("Core", "Message", format, args);
        }

        public static string GetExecutingPlugIn()
        {
            return ExecutingPlugIn.GetName();
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Documents
{
    public static partial class Log
    {
        public static string GetExecutingPlugIn()
        {
            return ExecutingPlugIn.GetName();
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Commands
{
    public static partial class Log
    {
        public static void SendWarning(string format, params object[] args)
        {
            LogWriter.Write("Commands", "Warning", format, args);
        }
    }
}

namespace DevExpress.ZenmeRix.Diagnostics
{
    using DevExpress.SolriNex.Diagnostics;

    public static partial class TextBuffers
    {
        public static partial class Log
        {
            public static void SendException(string message, Exception e)
            {
                LogWriter.WriteException("TextBuffers", message, e);
            }
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.RegEx
{
    public static class Log
    {
        public static void Enter(string format, params object[] args)
        {
            LogWriter.Write("RegEx", "Enter", format, args);
            Trace.Indent();
        }

        public static void Exit()
        {
            Trace.Unindent();
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics
{
    /// <summary>
    /// The profiling area's log (Profiling.Log), where the profiler's task reports go.
    /// </summary>
    public static class Profiling
    {
        public static class Log
        {
            public static void SendMsgData(string title, string data)
            {
                LogWriter.Write("Profiling", "Message", "{0}: {1}", new object[] { title, data });
            }
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.Context
{
    public static class Log
    {
        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("Context", "Error", format, args);
        }
    }
}

namespace DevExpress.SolriNex.Diagnostics.ToolWindows
{
    /// <summary>
    /// BeginUpdate and EndUpdate flush the trace's listeners before and after a block of messages.
    /// </summary>
    public static class Log
    {
        public static void BeginUpdate()
        {
            Trace.Flush();
        }

        public static void EndUpdate()
        {
            Trace.Flush();
        }

        public static void Enter(ImageType image, string format, params object[] args)
        {
            LogWriter.Write("ToolWindows", image.ToString(), format, args);
            Trace.Indent();
        }

        public static void Exit()
        {
            Trace.Unindent();
        }

        public static void SendWarning(string format, params object[] args)
        {
            LogWriter.Write("ToolWindows", "Warning", format, args);
        }

        public static void SendWarningWithStackTrace(string format, params object[] args)
        {
            LogWriter.WriteWithStackTrace("ToolWindows", "Warning", format, args);
        }

        public static void SendError(string format, params object[] args)
        {
            LogWriter.Write("ToolWindows", "Error", format, args);
        }

        public static void SendMsg(ImageType image, string format, params object[] args)
        {
            LogWriter.Write("ToolWindows", image.ToString(), format, args);
        }

        /// <summary>
        /// A title and its lines, one message.
        /// </summary>
        public static void SendStrings(ImageType image, string title, params string[] lines)
        {
            LogWriter.Write("ToolWindows", image.ToString(), "{0}{1}{2}", new object[] { title, Environment.NewLine, string.Join(Environment.NewLine, lines) });
        }

        public static void SendException(Exception e)
        {
            LogWriter.WriteException("ToolWindows", string.Empty, e);
        }

        public static void SendException(string message, Exception e)
        {
            LogWriter.WriteException("ToolWindows", message, e);
        }
    }
}
