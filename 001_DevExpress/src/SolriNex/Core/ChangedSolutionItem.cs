/*
 * Holds a changed object, a name and an item array exactly as passed to the constructor, and
 * exposes them through getter-only properties.
 */
using System;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
    public class ChangedSolutionItem
    {
        public ChangedSolutionItem(object obj, string name, string[] items)
        {
            _Object = obj;
            _Name = name;
            _Items = items;
        }
        private object _Object;
        private string _Name;
        /// <summary>
        /// The array reference is returned as it is, so callers share it and can alter its
        /// contents.
        /// </summary>
        private string[] _Items;

        /// <summary>
        /// The object the change occurred to (may be null).
        /// </summary>
        public object Object
        {
            get { return _Object; }
        }

        public string Name
        {
            get { return _Name; }
        }

        public string[] Items
        {
            get { return _Items; }
        }
    }
}
