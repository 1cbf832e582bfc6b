/*
 * Builds, once at construction, the list of font-and-color categories registered under the
 * FontAndColors key of the host's registry root. It indexes each category by position, by category
 * GUID and by registry subkey name. Lookups by GUID or name never return null: a miss yields a
 * fresh empty FontAndColorCategory. Invalidate and LoadAll forward to every category in registry
 * order, so a caller can mark all cached data stale or load it all in one call.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.ZenmeRix.Interop;
using DevExpress.ZenmeRix.Win32;
using DevExpress.SolriNex.Win32;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.Win32;

namespace DevExpress.SolriNex.Core
{
    public class FontAndColorCategories
    {
        /// <summary>
        /// Three views of the same objects. All three are filled together in BuildFontCategories,
        /// and no shown code changes them afterwards.
        /// </summary>
        private List<FontAndColorCategory> _FontCategoriesByIndex;
        private Dictionary<Guid, FontAndColorCategory> _FontCategoriesByID;
        private Dictionary<string, FontAndColorCategory> _FontCategoriesByName;

        internal FontAndColorCategories()
            : base()
        {
            _FontCategoriesByIndex = new List<FontAndColorCategory>();
            _FontCategoriesByID = new Dictionary<Guid, FontAndColorCategory>();
            _FontCategoriesByName = new Dictionary<string, FontAndColorCategory>();
            BuildFontCategories();
        }

        /// <summary>
        /// The placeholder returned on a miss is a new instance each time and is not stored, so two
        /// failed lookups return different objects.
        /// </summary>
        private static FontAndColorCategory GetValue<TKey>(Dictionary<TKey, FontAndColorCategory> dictionary, TKey key)
        {
            FontAndColorCategory value;
            if (dictionary.TryGetValue(key, out value))
                return value;
            else
                return new FontAndColorCategory();
        }

        private void BuildFontCategories()
        {
            // Path.Combine joins with a backslash, which matches registry syntax: a root of "A\B"
            // opens HKLM\A\B\FontAndColors.
            string root = ShellUtils.GetRegistryRoot();
            string fontAndColors = Path.Combine(root, "FontAndColors");
            RegistryKey localMachine = Registry.LocalMachine;
            RegistryKey key = localMachine.OpenSubKey(fontAndColors);
            // If the key is missing, all three collections stay empty, so Count is 0 and every
            // GUID or name lookup returns a placeholder.
            if (key == null)
            {
                Log.SendWarning("Problem building font categories from registry.");
                return;
            }
            try
            {
                string[] items = key.GetSubKeyNames();
                for (int i = 0; i < items.Length; i++)
                {
                    RegistryKey subKey = key.OpenSubKey(items[i]);
                    if (subKey == null)
                        continue;
                    // Each continue below still runs the finally block, so every subkey that was
                    // opened gets closed.
                    try
                    {
                        Log.SendMsg("Loading category {0}", items[i]);
                        object category = subKey.GetValue("Category");
                        if (category == null)
                            continue;
                        // Both values must read back as strings; a subkey that lacks either value,
                        // or stores another type, is skipped without logging.
                        if (category.GetType() != typeof(string))
                            continue;
                        object package = subKey.GetValue("Package");
                        if (package == null)
                            continue;
                        if (package.GetType() != typeof(string))
                            continue;
                        // A malformed GUID string throws here, before anything is added. The catch
                        // below logs it, and the loop moves on to the next subkey.
                        Guid categoryID = new Guid((string)category);
                        Guid packageID = new Guid((string)package);
                        // The subkey name becomes the category Name and the name-map key. Package
                        // becomes the service ID that FontAndColorCategory uses to query its
                        // defaults provider.
                        FontAndColorCategory newFontCategory = new FontAndColorCategory(items[i], categoryID, packageID);
                        _FontCategoriesByIndex.Add(newFontCategory);
                        _FontCategoriesByID.Add(categoryID, newFontCategory);
                        _FontCategoriesByName.Add(items[i], newFontCategory);
                    }
                    catch (Exception e)
                    {
                        Log.SendException("Problem loading category \"" + items[i] + "\"", e);
                    }
                    finally
                    {
                        subKey.Close();
                    }
                }
            }
            finally
            {
                key.Close();
            }
        }

        internal bool Contains(string name)
        {
            return _FontCategoriesByName.ContainsKey(name);
        }
        internal void Invalidate()
        {
            foreach (FontAndColorCategory category in _FontCategoriesByIndex)
            {
                category.Invalidate();
            }
        }
        internal void LoadAll()
        {
            foreach (FontAndColorCategory category in _FontCategoriesByIndex)
            {
                category.Load();
            }
        }

        public int Count
        {
            get { return _FontCategoriesByIndex.Count; }
        }
        public FontAndColorCategory TextEditor
        {
            get { return this["Text Editor"]; }
        }
        /// <summary>
        /// Unlike the GUID and name indexers, an out-of-range index throws
        /// ArgumentOutOfRangeException from the list.
        /// </summary>
        public FontAndColorCategory this[int index]
        {
            get { return _FontCategoriesByIndex[index]; }
        }
        public FontAndColorCategory this[Guid id]
        {
            get { return GetValue<Guid>(_FontCategoriesByID, id); }
        }
        public FontAndColorCategory this[string name]
        {
            get { return GetValue<string>(_FontCategoriesByName, name); }
        }
    }
}
