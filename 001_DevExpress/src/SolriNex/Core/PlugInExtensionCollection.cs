/*
 * Holds the extensions of one category and keeps each member's ParentCollection and a count of
 * unresolved proxies in step through the CollectionBase insert, set and remove hooks. Lookups by
 * name or property value resolve any proxies they reach through GetRealExtension, write the real
 * extension into the same slot, and drop proxies reported as removable. ConvertProxiesToReferences
 * resolves every remaining proxy at once inside a BeginLoad/EndLoad bracket of the
 * PlugInExtensions service. Find and ByLanguage fill their result collections through InnerList,
 * which skips the hooks, so the results do not take ownership of their items.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.Diagnostics.Core;
using System.Runtime.Serialization.Formatters;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public class PlugInExtensionCollection : CollectionBase
    {
        private string _Category;
        /// <summary>
        /// Number of proxies currently held. The hooks below raise and lower it, and when it is
        /// zero ConvertProxiesToReferences returns at once.
        /// </summary>
        private int _ProxiesToConvert;

        public PlugInExtensionCollection(string category)
        {
            if(category == null)
                throw new ArgumentNullException("category");
            _Category = category;
        }

        internal string Category
        {
            get { return _Category; }
        }

        public void Add(PlugInExtension value){ List.Add(value); }

        /// <summary>
        /// Runs before the item is stored, and List.Contains uses Equals, so adding an item that is
        /// already present throws. Replacing an item through the indexer does not pass through this
        /// hook, so no duplicate check applies there.
        /// </summary>
        protected override void OnInsert(int index, object value)
        {
            if(List.Contains(value))
                throw new ArgumentException("Attempted to add the same PlugInExtension to a PlugInExtensionCollection twice.");
        }

        protected override void OnInsertComplete(int index, object value)
        {
            PlugInExtension plugInExtension = (PlugInExtension)value;
            plugInExtension.ParentCollection = this;
            if(plugInExtension.IsProxy())
                _ProxiesToConvert++;
        }

        /// <summary>
        /// A replacement moves ownership: the old item is detached and the new one attached, and
        /// the proxy count is adjusted for both, so swapping a proxy for its real extension lowers
        /// the count by one.
        /// </summary>
        protected override void OnSetComplete(int index, object oldValue, object newValue)
        {
            PlugInExtension oldPlugInExtension = (PlugInExtension)oldValue;
            PlugInExtension newPlugInExtension = (PlugInExtension)newValue;

            oldPlugInExtension.ParentCollection = null;
            if(oldPlugInExtension.IsProxy())
                _ProxiesToConvert--;

            newPlugInExtension.ParentCollection = this;
            if(newPlugInExtension.IsProxy())
                _ProxiesToConvert++;
        }

        protected override void OnRemoveComplete(int index, object value)
        {
            PlugInExtension plugInExtension = (PlugInExtension)value;
            plugInExtension.ParentCollection = null;
            if(plugInExtension.IsProxy())
                _ProxiesToConvert--;
        }

        /// <summary>
        /// CollectionBase calls this before inserts, replacements and removals, so a null item is
        /// rejected in all three.
        /// </summary>
        protected override void OnValidate(Object value)
        {
            if(value == null)
                throw new ArgumentNullException("value");
        }

        /// <summary>
        /// Matches on the _Name field, whereas the public Contains overload compares the item
        /// itself.
        /// </summary>
        internal bool Contains(string name)
        {
            foreach (PlugInExtension extension in this)
            {
                if (extension._Name == name)
                    return true;
            }
            return false;
        }

        public bool Contains(PlugInExtension value)
        {
            return List.Contains(value);
        }

        public void CopyTo(PlugInExtension[] array, int index)
        {
            List.CopyTo(array, index);
        }

        public void CopyTo(PlugInExtension[] array)
        {
            List.CopyTo(array, 0);
        }

        public int IndexOf(PlugInExtension value)
        {
            return List.IndexOf(value);
        }

        public void Insert(int index, PlugInExtension value)
        {
            List.Insert(index, value);
        }

        /// <summary>
        /// Removal goes by name: the first item whose _Name equals value.Name is removed, which may
        /// be a different instance from value, and nothing happens when no item matches.
        /// </summary>
        public void Remove(PlugInExtension value)
        {
            PlugInExtension existingValue = FindFirst(value.Name);
            if (existingValue != null)
                List.Remove(existingValue);
        }

        public PlugInExtension[] ToArray()
        {
            PlugInExtension[] result = new PlugInExtension[this.Count];
            this.CopyTo(result);
            return result;
        }

        /// <summary>
        /// Returns every item called name, searching from the end, so results come in reverse
        /// collection order. A proxy that resolves is written back in its own slot; one that does
        /// not is skipped, and is also removed when flagged removable. The result's category is
        /// name, so a null name throws.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public PlugInExtensionCollection Find(string name)
        {
            PlugInExtensionCollection extensions = new PlugInExtensionCollection(name);
            // Walking backwards keeps the indexes still to be visited valid when RemoveAt shortens
            // the list.
            for (int i = Count - 1; i >= 0; i--)
            {
                PlugInExtension extension = this[i];
                if (extension._Name == name)
                {
                    if (extension.IsProxy())
                    {
                        bool shouldBeRemoved;
                        PlugInExtension realExtension = extension.GetRealExtension(out shouldBeRemoved);
                        if (realExtension == null)
                        {
                            if (shouldBeRemoved)
                                this.RemoveAt(i);
                            continue;
                        }

                        // Stores the resolved extension in place of its proxy.
                        this.List[i] = realExtension;
                    }
                    // InnerList.Add skips the hooks, so the item keeps this collection as its
                    // parent and the result's proxy count stays zero.
                    extensions.InnerList.Add(this[i]);
                }
            }
            return extensions;
        }

        /// <summary>
        /// Returns the match nearest the end. If that match is a proxy, its real extension is
        /// stored in its slot and returned. If the proxy cannot be resolved, the method returns
        /// null without looking at earlier items, and it removes the proxy first when it is flagged
        /// removable.
        /// </summary>
        public PlugInExtension Find(PropertyValue prop, bool matchPartialValue)
        {
            for (int i = Count - 1; i >= 0; i--)
            {
                PlugInExtension extension = this[i];
                if (extension.HasPropertyValue(prop, matchPartialValue))
                {
                    if (extension.IsProxy())
                    {
                        bool shouldBeRemoved;
                        PlugInExtension realExtension = extension.GetRealExtension(out shouldBeRemoved);
                        if (realExtension == null && shouldBeRemoved)
                        {
                            this.RemoveAt(i);
                            return null;
                        }

                        if (realExtension != null)
                            this.List[i] = realExtension;
                        return realExtension;
                    }
                    else
                        return this[i];
                }
            }
            return null;
        }

        internal PlugInExtension FindFirst(string name)
        {
            for (int i = 0; i < Count; i++)
            {
                PlugInExtension extension = this[i];
                if (extension._Name == name)
                    return extension;
            }
            return null;
        }

        public DecoupledStorage GetStorage()
        {
            return new DecoupledStorage("Extensions", _Category);
        }

        public PlugInExtensionCollection ByLanguage(string languageID)
        {
            // The result's category is empty; it is a filtered view, so its items keep their own
            // parent collection.
            PlugInExtensionCollection result = new PlugInExtensionCollection(string.Empty);
            foreach (PlugInExtension extension in this)
            {
                bool include = true;
                // Extensions that do not implement IMultiLanguageExtension are included for every
                // language.
                if (extension is IMultiLanguageExtension)
                    include = ((IMultiLanguageExtension)extension).IsLanguageSupported(languageID);
                if (include)
                    result.InnerList.Add(extension);
            }
            return result;
        }

        /// <summary>
        /// Replaces each proxy with its real extension. A proxy that cannot be resolved is logged
        /// to the disk log and the error log, and is removed if flagged removable. The
        /// BeginLoad/EndLoad pair makes Unregister calls made meanwhile wait in the service's queue
        /// until EndLoad, and the finally block keeps that count balanced if resolution throws.
        /// </summary>
        internal void ConvertProxiesToReferences()
        {
            if (_ProxiesToConvert == 0)
                return;

            SolriNex.PlugInExtensions.BeginLoad();
            try
            {
                for (int i = Count - 1; i >= 0; i--)
                {
                    PlugInExtension extension = this[i];
                    if (extension.IsProxy())
                    {
                        bool shouldBeRemoved;
                        PlugInExtension realExtension = extension.GetRealExtension(out shouldBeRemoved);
                        if (realExtension != null)
                        {
                            // The indexer write runs OnSetComplete, which lowers _ProxiesToConvert
                            // and attaches the real extension to this collection.
                            List[i] = realExtension;
                        }
                        else
                        {
                            // A proxy that is not flagged removable stays in place, so it is tried
                            // again on the next call.
                            if (shouldBeRemoved)
                                this.RemoveAt(i);
                            DiskLogManager.SendLine("ExtensionProxy", "Can't convert proxy '{0}' to real extension", extension.Name);
                            DiskLogManager.Flush("ExtensionProxy");
                            Log.SendError("Can't convert proxy '{0}' to real extension", extension.Name);
                        }
                    }
                }
            }
            finally
            {
                SolriNex.PlugInExtensions.EndLoad();
            }
        }

        /// <summary>
        /// Names in collection order, read from the _Name field; proxies report their own name
        /// without being resolved.
        /// </summary>
        public string[] Names
        {
            get
            {
                int count = Count;
                string[] result = new string[count];
                for (int i = 0; i < count; i++)
                    result[i] = this[i]._Name;
                return result;
            }
        }

        public PlugInExtension this[int index]
        {
            get { return (PlugInExtension)List[index]; }
        }
    }
}
