// Stand-in for the vendor platform's .NET Framework locator (DevExpress.SolriNex.FrameworkHelper):
// finds the framework folders of the runtime this process runs on, and the framework's assemblies in them.
using System;
using System.IO;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex
{
    /// <summary>
    /// The framework a project targets; Undefined until read, Unspecified when the project names none.
    /// </summary>
    public enum FrameworkVersion
    {
        Undefined,
        Unspecified,
        TargetFramework2,
        TargetFramework3,
        TargetFramework3_5,
        TargetFramework4,
    }

    public static class FrameworkHelper
    {
        const string STR_MSCorLib = "mscorlib.dll";
        const string STR_VBRuntime = "Microsoft.VisualBasic.dll";

        // The folder that holds the framework versions: the parent of the running runtime's folder
        // (Microsoft.NET\Framework on Windows, lib/mono under Mono).
        public static string GetFrameworkRootPath()
        {
            return Path.GetDirectoryName(GetActiveFrameworkPath()) + Path.DirectorySeparatorChar;
        }

        /// <summary>The folder of the running runtime.</summary>
        public static string GetActiveFrameworkPath()
        {
            return RuntimeEnvironment.GetRuntimeDirectory().TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
        }

        public static string GetActiveMSCorLibPath()
        {
            return Path.Combine(GetActiveFrameworkPath(), STR_MSCorLib);
        }

        /// <summary>The core library of the framework version; null when that framework isn't installed.</summary>
        public static string GetMSCorLibPath(FrameworkVersion version)
        {
            return FindInVersionFolders(version, STR_MSCorLib);
        }

        public static string GetVBRuntimeLibPath()
        {
            return Path.Combine(GetActiveFrameworkPath(), STR_VBRuntime);
        }

        public static string GetVBRuntimeLibPath(FrameworkVersion version)
        {
            return FindInVersionFolders(version, STR_VBRuntime);
        }

        /// <summary>The file of a framework assembly (by simple or full name) in the running framework; null when it has none.</summary>
        public static string GetAssemblyPath(string assemblyName)
        {
            return GetAssemblyPath(assemblyName, GetAssemblyFoldersPaths());
        }

        public static string GetAssemblyPath(string assemblyName, string[] folders)
        {
            if (string.IsNullOrEmpty(assemblyName) || folders == null)
                return null;
            string fileName = GetFileName(assemblyName);
            foreach (string folder in folders)
            {
                string path = Path.Combine(folder, fileName);
                if (File.Exists(path))
                    return path;
            }
            return null;
        }

        /// <summary>The folders assemblies are looked for in: the running framework's and its facades'.</summary>
        public static string[] GetAssemblyFoldersPaths()
        {
            string active = GetActiveFrameworkPath();
            string facades = Path.Combine(active, "Facades");
            return Directory.Exists(facades) ? new string[] { active, facades } : new string[] { active };
        }

        /// <summary>The assembly in the installed Silverlight reference assemblies, newest version first; null without them.</summary>
        public static string GetSilverlightAssemblyPath(string assemblyName)
        {
            foreach (Environment.SpecialFolder programFiles in new Environment.SpecialFolder[] { Environment.SpecialFolder.ProgramFilesX86, Environment.SpecialFolder.ProgramFiles })
            {
                string root = Path.Combine(Environment.GetFolderPath(programFiles), Path.Combine("Reference Assemblies", Path.Combine("Microsoft", Path.Combine("Framework", "Silverlight"))));
                if (!Directory.Exists(root))
                    continue;
                string[] versions = Directory.GetDirectories(root);
                Array.Sort(versions);
                Array.Reverse(versions);
                string path = GetAssemblyPath(assemblyName, versions);
                if (path != null)
                    return path;
            }
            return null;
        }

        static string GetFileName(string assemblyName)
        {
            int comma = assemblyName.IndexOf(',');
            string name = (comma >= 0 ? assemblyName.Substring(0, comma) : assemblyName).Trim();
            return name.EndsWith(".dll", StringComparison.OrdinalIgnoreCase) ? name : name + ".dll";
        }

        // The folders a framework version is installed in: its Windows folder name, then Mono's.
        static string FindInVersionFolders(FrameworkVersion version, string fileName)
        {
            string[] folders;
            switch (version)
            {
                case FrameworkVersion.TargetFramework2:
                case FrameworkVersion.TargetFramework3:
                case FrameworkVersion.TargetFramework3_5:
                    folders = new string[] { "v2.0.50727", "2.0", "2.0-api" };
                    break;
                case FrameworkVersion.TargetFramework4:
                    folders = new string[] { "v4.0.30319", "4.5", "4.0" };
                    break;
                default:
                    return null;
            }
            string root = GetFrameworkRootPath();
            foreach (string folder in folders)
            {
                string path = Path.Combine(Path.Combine(root, folder), fileName);
                if (File.Exists(path))
                    return path;
            }
            return null;
        }
    }
}
