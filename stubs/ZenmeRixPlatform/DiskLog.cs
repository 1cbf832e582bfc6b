// Stand-in for the vendor platform's disk logs (DevExpress.SolriNex.Diagnostics.DiskLogManager):
// lines sent to a named log are kept until Flush appends them to <name>.log in the temp folder.
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.Diagnostics
{
    public static class DiskLogManager
    {
        static readonly Dictionary<string, List<string>> _Pending = new Dictionary<string, List<string>>();

        public static void SendLine(string logName, string line)
        {
            lock (_Pending)
            {
                List<string> lines;
                if (!_Pending.TryGetValue(logName, out lines))
                    _Pending[logName] = lines = new List<string>();
                lines.Add(line);
            }
        }

        public static void SendLine(string logName, string format, params object[] args)
        {
            SendLine(logName, args == null || args.Length == 0 ? format : string.Format(format, args));
        }

        public static void Flush(string logName)
        {
            List<string> lines;
            lock (_Pending)
            {
                if (!_Pending.TryGetValue(logName, out lines))
                    return;
                _Pending.Remove(logName);
            }
            File.AppendAllLines(Path.Combine(Path.GetTempPath(), logName + ".log"), lines);
        }
    }
}
