// Stand-in for the installed HWP word processor (Hwp.exe). It edits nothing: it is there so that the editor's start-up
// check of the host (022 LawUtilHwpVer) finds an HWP install the way it reads one, a key under
// HKLM SOFTWARE\HNC\Shared\Install Information named Hwp<version> whose value "path" is the folder holding the key's
// folder, and the file version of <path><key>\Hwp.exe. "Hwp.exe --install" writes that key for this file (run.sh does).
using System;
using System.IO;
using System.Reflection;
using Microsoft.Win32;

[assembly: AssemblyTitle("Hwp 2010 (stand-in)")]
[assembly: AssemblyProduct("Hwp 2010 (stand-in)")]
[assembly: AssemblyVersion("8.0.0.0")]
[assembly: AssemblyFileVersion("8.0.0.600")]

namespace HwpExe
{
    static class Program
    {
        const string InstallKey = @"SOFTWARE\HNC\Shared\Install Information";

        static int Main(string[] args)
        {
            if (args.Length == 1 && args[0] == "--install")
            {
                string folder = Path.GetDirectoryName(Path.GetFullPath(Assembly.GetEntryAssembly().Location));
                string key = InstallKey + "\\" + Path.GetFileName(folder);
                using (RegistryKey install = Registry.LocalMachine.CreateSubKey(key))
                    install.SetValue("path", Path.GetDirectoryName(folder) + Path.DirectorySeparatorChar);
                Console.WriteLine(@"HKEY_LOCAL_MACHINE\" + key + " path=" + Path.GetDirectoryName(folder) + Path.DirectorySeparatorChar);
                return 0;
            }
            Console.Error.WriteLine("Stand-in for the HWP word processor; it edits nothing. Hwp.exe --install records it in the registry.");
            return 2;
        }
    }
}
