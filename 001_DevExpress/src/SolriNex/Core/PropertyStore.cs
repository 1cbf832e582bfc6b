/*
 * Keeps string properties by name in a SortedList, so Names returns them in sorted key order. Add
 * refuses duplicates and stores null as an empty string, while the indexer setter adds or
 * overwrites without either check. Reading an unknown name returns an empty string. Clone builds a
 * new store through Add.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.Diagnostics.Messages;
using DevExpress.SolriNex.Common;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
    public class PropertyStore : ICloneable
    {
        /// <summary>
        /// Keys are sorted by SortedList's default comparer, which compares strings using the
        /// current culture.
        /// </summary>
        private SortedList _Properties = new SortedList();

        public void Add(string name, string value)
        {
            if (name == null)
                throw new ArgumentNullException("name");
            if (name.Length == 0)
                throw new ArgumentException("Argument cannot be an empty string.", "name");

            if (_Properties.ContainsKey(name))
                throw new InvalidOperationException(string.Format("PropertyStore already contains a value for '{0}'", name));

            string safeValue = value;
            if (safeValue == null)
                safeValue = string.Empty;

            _Properties.Add(name, safeValue);
        }

        public void Remove(string name)
        {
            if (name == null)
                throw new ArgumentNullException("name");
            if (name.Length == 0)
                throw new ArgumentException("Argument cannot be an empty string.", "name");

            // Removing an unknown name does nothing.
            if (_Properties.ContainsKey(name))
                _Properties.Remove(name);
        }

        public string[] Names
        {
            get
            {
                string[] result = new string[_Properties.Count];
                _Properties.Keys.CopyTo(result, 0);
                return result;
            }
        }

        public string this[string name]
        {
            get
            {
                if (name == null)
                    throw new ArgumentNullException("name");
                if (name.Length == 0)
                    throw new ArgumentException("Argument cannot be an empty string.", "name");

                // A missing name and a name stored with an empty value read the same.
                if (!_Properties.ContainsKey(name))
                    return string.Empty;

                return (string)_Properties[name];
            }
            set
            {
                if (name == null)
                    throw new ArgumentNullException("name");
                if (name.Length == 0)
                    throw new ArgumentException("Argument cannot be an empty string.", "name");

                // Unlike Add, this stores null as given and replaces any existing value.
                _Properties[name] = value;
            }
        }

        object ICloneable.Clone()
        {
            return Clone();
        }

        public PropertyStore Clone()
        {
            PropertyStore copy = new PropertyStore();

            // Because the copy goes through Add, a null stored by the indexer setter becomes an
            // empty string in the copy.
            foreach (string name in _Properties.Keys)
            {
                copy.Add(name, (string)_Properties[name]);
            }

            return copy;
        }
    }
}
