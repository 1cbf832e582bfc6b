/*
 * Service that owns the extension registry and handles registration, deferred unregistration and
 * lookup of plug-in extensions by category. BeginLoad and EndLoad keep a nesting count; while it
 * is above zero, Unregister only queues extensions, and the last EndLoad removes them. Register
 * adds a new extension, attaches it to a waiting proxy of the same name, or logs a warning for a
 * duplicate. The category indexers try to resolve any remaining proxies before returning, and they
 * return an empty array until SolriNex is initialized.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics;

namespace DevExpress.SolriNex.Core
{
    public sealed class PlugInExtensionServices : Service
    {
        #region Fields and Properties
        private PlugInExtensionRegistry _Registry = null;
        private int _LoadCount = 0;
        private List<PlugInExtension> _ExtensionsToUnRegister = null;

        internal PlugInExtensionServices()
        {
            _ExtensionsToUnRegister = new List<PlugInExtension>();
        }

        private PlugInExtensionRegistry Registry
        {
            get
            {
                if (_Registry == null)
                    _Registry = new PlugInExtensionRegistry();
                return _Registry;
            }
        }

        internal bool IsLoading
        {
            get { return _LoadCount > 0; }
        }
        #endregion
        #region Not Shared with other services
        /// <summary>
        /// Detaches all extensions, drops the registry and resets the load count, so the next use
        /// of Registry starts with an empty registry.
        /// </summary>
        protected internal override void FinalizeService(FinalizeCause cause)
        {
            if (_Registry != null)                _Registry.Clear();
            _Registry = null;
            _LoadCount = 0;
        }

        protected internal override string Name
        {
            get { return "PlugInExtensions"; }
        }
        #endregion

        #region Shared with PlugInExtensionCollection
        private void UnregisterExtension(PlugInExtension extension)
        {
            // When no registry exists yet there is nothing to remove. Otherwise the category
            // lookup creates the category if it is absent, and Remove takes out the first
            // extension with the same name.
            if (extension == null || _Registry == null)
                return;

            _Registry[extension.ExtensionCategory].Remove(extension);
        }
		#endregion

		#region Shared with StateServices
        private PlugInExtension[] GetRealExtensions(PlugInExtensionCollection collection)
        {
            if (collection == null)
                return new PlugInExtension[0];

            PlugInExtension[] proxies = collection.ToArray();
            if ((proxies == null) || (proxies.Length == 0))
                return new PlugInExtension[0];

            // assume that no proxies remain, because the use
            // of this method will not allow that to be the case.
            List<PlugInExtension> result = new List<PlugInExtension>();
            foreach (PlugInExtension extension in proxies)
            {
                // Any proxy still present is logged to the disk log and the error log and left
                // out, so the returned array holds no proxies.
                if (extension.IsProxy() == true)
                {
                    DiskLogManager.SendLine("ExtensionProxy", "Extension is proxy '{0}'", extension.Name);
                    DiskLogManager.Flush("ExtensionProxy");
                    Log.SendError("Extension is proxy '{0}'", extension.Name);
                }
                else
                {
                    result.Add(extension);
                }
            }

            return result.ToArray();
        }
        #endregion

        #region Shared with LoaderEngine
        internal void BeginLoad()
        {
            _LoadCount++;
        }

		/// <summary>
		/// Clamps the count at zero, so an extra EndLoad cannot leave it negative. When the count
		/// reaches zero, the extensions queued by Unregister are removed.
		/// </summary>
		public void EndLoad()
        {
            _LoadCount--;
            if (_LoadCount <= 0)
            {
                _LoadCount = 0;
                UnregisterExtensions();
            }
        }

        /// <summary>
        /// Handles three cases. A new name is added to its category and passed to the loader
        /// engine. A name held by a proxy gets this extension attached to the proxy, which stays in
        /// the collection until a lookup swaps it out. A name held by a real extension only
        /// produces a warning.
        /// </summary>
        internal void Register(PlugInExtension extension)
        {
            if (extension == null)
                throw new ArgumentNullException("extension");

            PlugInExtensionCollection collection = Registry[extension.ExtensionCategory];
            PlugInExtension existingExtension = collection.FindFirst(extension._Name);
            if (existingExtension == null)
            {
                collection.Add(extension);
                SolriNex.LoaderEngine.RegisterPlugInExtension(extension);
            }
            else if (existingExtension.IsProxy())
            {
                ((PlugInExtensionProxy)existingExtension).SetRealExtension(extension);
            }
            else
            {
                Log.SendWarning("PlugInExtension \"{0}\" already registered.", extension.FullName);
            }
		}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void RegisterProxy(string extensionName, string extensionCategory, string displayName, string description, PropertyStore properties)
        {
            // The registry lookup creates the category if needed. If a name is already present,
            // whether as a real extension or a proxy, it is logged with a stack trace and the
            // proxy is not added.
            PlugInExtensionCollection collection = Registry[extensionCategory];
            if (collection.Contains(extensionName))
            {
                Log.SendErrorWithStackTrace("PlugInExtensionServices.RegisterProxy(): A plug-in extension is already registered with the name, '{0}'.", extensionName);
                return;
            }

            PlugInExtensionProxy proxy = new PlugInExtensionProxy(extensionName, extensionCategory, displayName, description);
            proxy.SetProperties(properties);
            collection.Add(proxy);
        }

        internal void Unregister(PlugInExtension extension)
        {
            if (extension == null)
                throw new ArgumentNullException("extension");

            // During a load, the removal waits in the queue until the last EndLoad.
            if (IsLoading)
            {
                _ExtensionsToUnRegister.Add(extension);
                return;
            }

            UnregisterExtension(extension);
        }

        internal void UnregisterExtensions()
        {
            if (_ExtensionsToUnRegister == null || _ExtensionsToUnRegister.Count == 0)
                return;

            // The finally block empties the queue even when a removal throws, so queued extensions
            // are not tried again.
            try
            {
                foreach (PlugInExtension extension in _ExtensionsToUnRegister)
                {
                    UnregisterExtension(extension);
                }
            }
            finally
            {
                _ExtensionsToUnRegister.Clear();
            }

        }

        #endregion

        #region Public Methods and Properties
        /// <summary>
        /// The name lookup resolves matching proxies and lists them in reverse registry order; the
        /// language filter then narrows that list.
        /// </summary>
        public PlugInExtension[] Find(string category, string name, string languageID)
        {
            PlugInExtensionCollection registryExtensions = Registry[category];
            PlugInExtensionCollection extensions;
            extensions  = registryExtensions.Find(name);
            extensions  = extensions.ByLanguage(languageID);

            return extensions.ToArray();
        }


        public PlugInExtension[] Find(string category, string name)
        {
            PlugInExtensionCollection registryExtensions = Registry[category];
            PlugInExtensionCollection extensions = registryExtensions.Find(name);
            return extensions.ToArray();
        }

        /// <summary>
        /// Partial matching is off here. The result is the match nearest the end of the category,
        /// or null.
        /// </summary>
        public PlugInExtension Find(string category, PropertyValue prop)
        {
            PlugInExtensionCollection registryExtensions = Registry[category];
            return registryExtensions.Find(prop, false);
        }

        public PlugInExtension Find(string category, PropertyValue prop, bool matchPartialValue)
        {
            PlugInExtensionCollection registryExtensions = Registry[category];
            return registryExtensions.Find(prop, matchPartialValue);
        }

        /// <summary>
        /// Returns an empty array before SolriNex is initialized; otherwise it loads the proxies so
        /// that callers get real extensions only.
        /// </summary>
        public PlugInExtension[] this[string category]
        {
            get
            {
                if (!SolriNex.Initialized)
                    return new PlugInExtension[0];

                // An unknown category is created empty, and a null or empty category throws.
                PlugInExtensionCollection collection = Registry[category];
                collection.ConvertProxiesToReferences();
                return GetRealExtensions(collection);
            }
        }

        public PlugInExtension[] this[string category, string languageID]
        {
            get
            {
                if (!SolriNex.Initialized)
                    return new PlugInExtension[0];

                PlugInExtensionCollection collection = Registry[category];
                collection.ConvertProxiesToReferences();
                // Filtering comes after conversion, so proxies of every language in the category
                // are resolved, not only those for the requested language.
                collection = collection.ByLanguage(languageID);
                return GetRealExtensions(collection);
            }
        }
		#endregion
    }
}
