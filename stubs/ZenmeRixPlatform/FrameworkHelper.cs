// Stand-in for the vendor platform's .NET Framework locator (DevExpress.SolriNex.Common.FrameworkHelper):
// finds the framework folders of the runtime this process runs on.
using System.IO;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Common
{
    public static class FrameworkHelper
    {
        // The folder that holds the framework versions: the parent of the running runtime's folder
        // (Microsoft.NET\Framework on Windows, lib/mono under Mono).
        public static string GetFrameworkRootPath()
        {
            string runtime = RuntimeEnvironment.GetRuntimeDirectory().TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
            return Path.GetDirectoryName(runtime) + Path.DirectorySeparatorChar;
        }
    }
}
