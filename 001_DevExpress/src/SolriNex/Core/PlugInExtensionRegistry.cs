/*
 * Maps category names to their PlugInExtensionCollection and creates an empty collection the first
 * time a category is asked for by name. Categories passed to Add are also recorded in order, and
 * the integer indexer reads through that list.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.Core
{
    internal class PlugInExtensionRegistry
    {
        /// <summary>
        /// Category names in Add order. The string indexer does not add to this list, so the
        /// integer indexer reaches only categories added through Add.
        /// </summary>
        private ArrayList _Categories;
        private Hashtable _Collections;

        internal PlugInExtensionRegistry()
        {
        }

        private ArrayList Categories
        {
            get
            {
                if (_Categories == null)
                    _Categories = new ArrayList();
                return _Categories;
            }
        }

        private Hashtable Collections
        {
            get
            {
                if (_Collections == null)
                    _Collections = new Hashtable();
                return _Collections;
            }
        }

        public int Add(string category, PlugInExtensionCollection value)
        {
            if(category == null)
                throw new ArgumentNullException("category");
            if(value == null)
                throw new ArgumentNullException("value");
            // Hashtable.Add throws ArgumentException when the category already exists, before the
            // category list is touched.
            Collections.Add(category, value);
            return Categories.Add(category);
        }

        /// <summary>
        /// Detaches every registered extension by setting its ParentCollection to null; the
        /// collections themselves stay in the registry. Each key already exists, so the string
        /// indexer lookup adds nothing and does not disturb the enumeration.
        /// </summary>
        public void Clear()
        {
            // Reads through the lazy property, so an empty registry is handled as well.
            IDictionaryEnumerator enumerator = Collections.GetEnumerator();
            while (enumerator.MoveNext())
            {
                DictionaryEntry entry = (DictionaryEntry)enumerator.Current;
                PlugInExtensionCollection collection = this[entry.Key.ToString()];
                if (collection != null)
                    foreach (PlugInExtension extension in collection)
                        extension.ParentCollection = null;
            }
        }

        public PlugInExtensionCollection this[int index] { get { return (PlugInExtensionCollection)Collections[Categories[index]]; } }
        public PlugInExtensionCollection this[string category]
        {
            get 
            { 
                if(category == null)
                    throw new ArgumentNullException("category");
                if(category.Length == 0)
                    throw new ArgumentException("Value cannot be an empty string.", "category");
                // An unknown category gets a new, empty collection, which is stored for later
                // calls.
                if(!Collections.ContainsKey(category))
                    Collections.Add(category, new PlugInExtensionCollection(category));
                return (PlugInExtensionCollection)Collections[category];
            }
        }
    }
}
