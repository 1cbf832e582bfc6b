// Stand-in for the vendor platform's reflection helper (DevExpress.ZenmeRix.Utils.ReflectionUtils),
// with which the plug-in core finds host types it may not have: a type by its name in an assembly
// loaded by its (partial) name.
using System;
using System.Reflection;

namespace DevExpress.ZenmeRix.Utils
{
    public static class ReflectionUtils
    {
        /// <summary>
        /// Null when the assembly cannot be loaded or has no such type.
        /// </summary>
        public static Type GetType(string typeName, string assemblyName)
        {
            try
            {
                Assembly assembly = Assembly.Load(assemblyName);
                return assembly.GetType(typeName, false);
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
