// Stand-in for the vendor platform's class registry (DevExpress.SolriNex.Common), as the plug-in
// core's text command factory uses it: classes registered by name and created by name.
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Common
{
    public class ClassRegistry
    {
        private readonly Dictionary<string, Type> _Types = new Dictionary<string, Type>();

        public bool Contains(string name)
        {
            return _Types.ContainsKey(name);
        }

        public void Register(string name, Type type)
        {
            _Types[name] = type;
        }

        public void Unregister(string name)
        {
            _Types.Remove(name);
        }

        /// <summary>
        /// A new object of the class registered under the name (its public constructor without
        /// arguments); throws when no class has that name.
        /// </summary>
        public object CreateInstance(string name)
        {
            Type type;
            if (!_Types.TryGetValue(name, out type))
                throw new ArgumentException("No class is registered as \"" + name + "\".", "name");
            return Activator.CreateInstance(type);
        }
    }
}
