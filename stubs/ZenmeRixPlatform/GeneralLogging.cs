// Stand-in for the vendor platform's general-area logger (DevExpress.SolriNex.Diagnostics.General.Log):
// writes through the same LogWriter as the other areas' loggers.
using System;

namespace DevExpress.SolriNex.Diagnostics.General
{
    public static partial class Log
    {
        public static void SendException(Exception e)
        {
            LogWriter.WriteException("General", string.Empty, e);
        }
    }
}
