// Stand-in for the vendor platform's assembly registry and the plug-in loader's assembly lists
// (DevExpress.SolriNex.Common): the core registers the assemblies it meets (AssemblyServices) and
// lists them by kind; the loader that the host runs hands out its lists of plug-in assemblies.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Reflection;

namespace DevExpress.SolriNex.Common
{
    public enum ZenmeRixAssemblyType
    {
        Core,
        SystemPlugIn,
        PlugIn
    }

    [Obsolete("Use ZenmeRixAssemblyType")]
    public enum SolriNexAssemblyType
    {
        Core,
        SystemPlugIn,
        PlugIn
    }

    /// <summary>An assembly the core has registered, with its kind.</summary>
    public sealed class ZenmeRixAssembly
    {
        internal ZenmeRixAssembly(Assembly assembly, ZenmeRixAssemblyType assemblyType)
        {
            Assembly = assembly;
            AssemblyType = assemblyType;
        }

        public Assembly Assembly { get; private set; }
        public ZenmeRixAssemblyType AssemblyType { get; private set; }
        public string Name { get { return Assembly.GetName().Name; } }
    }

    /// <summary>
    /// The registered assemblies by name. An assembly beside the platform's own whose name is of
    /// the platform ("DevExpress.") is a core one; one loaded from a "SystemPlugIns" folder is a
    /// system plug-in; any other is a plug-in.
    /// </summary>
    public static class AssemblyManager
    {
        private const string STR_SystemPlugIns = "SystemPlugIns";
        private static readonly Dictionary<string, ZenmeRixAssembly> _Assemblies =
            new Dictionary<string, ZenmeRixAssembly>(StringComparer.OrdinalIgnoreCase);

        private static ZenmeRixAssemblyType GetAssemblyType(Assembly assembly)
        {
            string folder = Path.GetDirectoryName(assembly.Location);
            string platformFolder = Path.GetDirectoryName(typeof(AssemblyManager).Assembly.Location);
            if (string.Equals(folder, platformFolder, StringComparison.OrdinalIgnoreCase)
                && assembly.GetName().Name.StartsWith("DevExpress.", StringComparison.Ordinal))
                return ZenmeRixAssemblyType.Core;
            if (string.Equals(Path.GetFileName(folder), STR_SystemPlugIns, StringComparison.OrdinalIgnoreCase))
                return ZenmeRixAssemblyType.SystemPlugIn;
            return ZenmeRixAssemblyType.PlugIn;
        }

        public static void RegisterAssembly(Assembly assembly)
        {
            if (assembly == null)
                return;
            string name = assembly.GetName().Name;
            lock (_Assemblies)
                if (!_Assemblies.ContainsKey(name))
                    _Assemblies[name] = new ZenmeRixAssembly(assembly, GetAssemblyType(assembly));
        }

        public static ZenmeRixAssembly GetAssembly(string name)
        {
            ZenmeRixAssembly result;
            lock (_Assemblies)
                return _Assemblies.TryGetValue(name, out result) ? result : null;
        }

        public static ZenmeRixAssembly[] GetAssemblies(ZenmeRixAssemblyType assemblyType)
        {
            List<ZenmeRixAssembly> result = new List<ZenmeRixAssembly>();
            lock (_Assemblies)
                foreach (ZenmeRixAssembly assembly in _Assemblies.Values)
                    if (assembly.AssemblyType == assemblyType)
                        result.Add(assembly);
            return result.ToArray();
        }

#pragma warning disable 618
        public static ZenmeRixAssembly[] GetAssemblies(SolriNexAssemblyType assemblyType)
        {
            return GetAssemblies((ZenmeRixAssemblyType)assemblyType);
        }
#pragma warning restore 618

        public static ZenmeRixAssembly[] CoreAssemblies() { return GetAssemblies(ZenmeRixAssemblyType.Core); }
        public static ZenmeRixAssembly[] SystemPlugInAssemblies() { return GetAssemblies(ZenmeRixAssemblyType.SystemPlugIn); }
        public static ZenmeRixAssembly[] PlugInAssemblies() { return GetAssemblies(ZenmeRixAssemblyType.PlugIn); }
    }

    /// <summary>One plug-in assembly of the loader's lists.</summary>
    public interface IPlugInAssembly
    {
    }

    /// <summary>A list of plug-in assemblies the loader keeps (evaluation, expired, plug-ins, ...).</summary>
    public interface IPlugInAssemblyCollection : IEnumerable
    {
    }
}
