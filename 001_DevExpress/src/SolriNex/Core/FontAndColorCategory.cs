/*
 * Caches one font-and-color category: its localized name, base category, font and colorable items,
 * read from the host's IVsFontAndColorDefaults and IVsFontAndColorStorage. A category built with a
 * name starts invalid, so the first read of LocalName, FontName, FontSize or FontCharSet triggers
 * a refresh; the item collections load on first use. Invalidate marks the category and its
 * settings stale, and Load reopens host storage to reload everything. When StorageCategory and
 * StoragePageName are set, StoreToStorage, Store and LoadFromStorage also write this data to a
 * DecoupledStorage cache and read it back.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.Shell.Interop;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.Win32;
using DevExpress.ZenmeRix.Win32;
using DevExpress.ZenmeRix.Interop;

namespace DevExpress.SolriNex.Core
{
    public class FontAndColorCategory
    {
        /// <summary>
        /// True means the scalar fields must be refreshed before they are returned. The item
        /// collections signal the same need with null instead of using this flag.
        /// </summary>
        private bool _Invalid;
        private Guid _ID;
        /// <summary>
        /// Package GUID of the category, used as the service ID when querying its
        /// IVsFontAndColorDefaultsProvider.
        /// </summary>
        private Guid _ServiceID;
        private string _Name;
        private string _LocalName;
        private string _FontName;
        private int _FontSize;
        private CharSet _FontCharSet;
        private Guid _BaseCategoryID = Guid.Empty; //None

        private List<FontAndColorSetting> _ItemsByIndex;
        private Dictionary<string, FontAndColorSetting> _ItemsByName;
        /// <summary>
        /// The first item named "Plain Text" or "Text", or null if no such item has been seen.
        /// </summary>
        private FontAndColorSetting _PlainTextSetting;

        private string _Category;
        private string _PageName;

        //Storage
        private const string STR_Root = "Root";
        /// <summary>
        /// Keys within the "Root" section of the cache. Item names are stored under "Setting 0",
        /// "Setting 1" and so on, and "Count" records how many there are.
        /// </summary>
        private const string STR_ItemsCount = "Count";
        private const string STR_LocalName    = "LocalName";
        private const string STR_FontName     = "FontName";
        private const string STR_FontSize     = "FontSize";
        private const string STR_FontCharSet  = "FontCharSet";
        private const string STR_BaseCategoryID = "BaseCategoryID";

        private const string STR_PlainText = "Plain Text";
        private const string STR_Text = "Text";

        /// <summary>
        /// Placeholder used for failed lookups. Because _Invalid is false, its scalar getters
        /// return the empty values set here without contacting the host.
        /// </summary>
        internal FontAndColorCategory()
            : base()
        {
            _Name = string.Empty;
            _ID = Guid.Empty;
            _ServiceID = Guid.Empty;
            _LocalName = string.Empty;
            _FontName = string.Empty;
            _FontCharSet = CharSet.Default;
            _Invalid = false;
        }
        /// <summary>
        /// _Invalid starts true, so the first read of a scalar property loads data from the host.
        /// </summary>
        internal FontAndColorCategory(string name, Guid id, Guid serviceID)
            : base()
        {
            if (name == null)
                throw new ArgumentNullException("name");
            _Name = name;
            _ID = id;
            _ServiceID = serviceID;
            _Invalid = true;
        }
        private void LoadData(IVsFontAndColorStorage storage)
        {
            // Cleared first, so any early return below leaves LocalName null; the font fields, by
            // contrast, keep their previous values.
            _LocalName = null;

            // Items are built only on the first load. Later calls refresh the name, base category
            // and font but keep the existing item objects.
            bool current = ((_ItemsByIndex == null) && (_ItemsByName == null));

            // Any failure up to GetFont makes the method return without writing a log entry.
            IVsFontAndColorDefaultsProvider defaultsProvider = VisualStudioServices.Query<IVsFontAndColorDefaultsProvider>(_ServiceID);
            if (defaultsProvider == null)
                return;
            object defaults;
            int hr = defaultsProvider.GetObject(ref _ID, out defaults);
            if (HResult.Failed(hr))
                return;
            IVsFontAndColorDefaults temp = defaults as IVsFontAndColorDefaults;
            if (temp == null)
                return;
            hr = temp.GetCategoryName(out _LocalName);
            if (HResult.Failed(hr))
                return;
            hr = temp.GetBaseCategory(out _BaseCategoryID);
            if (HResult.Failed(hr))
                return;
            Microsoft.VisualStudio.Shell.Interop.FontInfo[] pFI = new Microsoft.VisualStudio.Shell.Interop.FontInfo[1];
            hr = storage.GetFont(null, pFI);
            // Unlike the earlier steps, a GetFont failure is passed to HRESULT.ThrowOnError
            // instead of being ignored.
            if (HResult.Failed(hr))
                HRESULT.ThrowOnError(hr);
            _FontName = pFI[0].bstrFaceName;
            _FontSize = pFI[0].wPointSize;
            _FontCharSet = (CharSet)pFI[0].iCharSet;

            if (current)
            {
                _PlainTextSetting = null;
                int count;
                try
                {
                    hr = temp.GetItemCount(out count);
                    if (HResult.Failed(hr))
                    {
                        Log.SendErrorWithStackTrace("IVsFontAndColorDefaults.GetItemCount() failed with a bad HRESULT: 0x{0:x8}", hr);
                        // Returning here leaves both collections null, so the next access to
                        // ItemsByIndex or ItemsByName calls RefreshData again.
                        return;
                    }
                }
                catch (Exception e)
                {
                    Log.SendException("Exception raised while calling IVsFontAndColorDefaults.GetItemsCount().", e);
                    return;
                }
                _ItemsByIndex = new List<FontAndColorSetting>(count);
                _ItemsByName = new Dictionary<string, FontAndColorSetting>(count);
                for (int i = 0; i < count; i++)
                {
                    AllColorableItemInfo[] item = new AllColorableItemInfo[1];
                    hr = temp.GetItem(i, item);
                    // Failed items and repeated names are skipped, so Count can be smaller than
                    // the number GetItemCount reported; for a repeated name, the first item wins.
                    if (HResult.Failed(hr))
                        continue;
                    string name = item[0].bstrName;
                    if (_ItemsByName.ContainsKey(name))
                        continue;
                    FontAndColorSetting setting = new FontAndColorSetting(this, item[0]);
                    // Only the first match is taken, so if both "Plain Text" and "Text" exist,
                    // whichever comes earlier in the host's order is used.
                    if ((_PlainTextSetting == null) && (((setting.Name == STR_PlainText))|| (setting.Name == STR_Text)))
                        _PlainTextSetting = setting;
                    _ItemsByIndex.Add(setting);
                    _ItemsByName.Add(setting.Name, setting);
                }
            }
        }
        private void RefreshData()
        {
            // Every successful OpenStorage call is paired with CloseStorage in a finally block. A
            // storage the host could not open is not closed, as in Load.
            IVsFontAndColorStorage storage = SolriNex.VSSettings.OpenStorage(_ID);
            if (storage == null)
                return;
            try
            {
                LoadData(storage);
            }
            finally
            {
                SolriNex.VSSettings.CloseStorage();
            }
        }
        private void RefreshDataIfNeeded()
        {
            if (!_Invalid)
                return;
            // _Invalid is cleared after the refresh whether or not it succeeded, so a failed
            // refresh is not retried until Invalidate or Load runs.
            RefreshData();
            _Invalid = false;
            // This call must come after the flag is cleared. StoreFontToStorage reads LocalName,
            // FontName and the other properties, whose getters call this method; if the flag were
            // still set, the two methods would call each other without end.
            StoreFontToStorage();
        }

        private List<FontAndColorSetting> ItemsByIndex
        {
            get
            {
                // Loads the items on first use without touching _Invalid. If loading fails, this
                // property returns null.
                if (_ItemsByIndex == null)
                    RefreshData();
                return _ItemsByIndex;
            }
        }
        private Dictionary<string, FontAndColorSetting> ItemsByName
        {
            get
            {
                if (_ItemsByName == null)
                    RefreshData();
                return _ItemsByName;
            }
        }
        internal FontAndColorSetting PlainTextSetting
        {
            get { return _PlainTextSetting; }
        }

        internal void Invalidate()
        {
            if (_ItemsByIndex != null)
            {
                foreach (FontAndColorSetting setting in _ItemsByIndex)
                    setting.Invalidate();
            }
            _Invalid = true;
        }
        /// <summary>
        /// Unlike RefreshData, this logs an error when the host storage cannot be opened. It also
        /// has every setting reload from the same open storage before that storage is closed.
        /// </summary>
        internal void Load()
        {
            IVsFontAndColorStorage storage = SolriNex.VSSettings.OpenStorage(_ID);
            if (storage == null)
            {
                Log.SendError("Could not load font-and-color category '{0}'", _Name);
                return;
            }
            try
            {
                LoadData(storage);
                foreach (FontAndColorSetting setting in _ItemsByIndex)
                    setting.Load(storage);
            }
            finally
            {
                SolriNex.VSSettings.CloseStorage();
            }
            // Reached only when nothing above threw; after an exception the category keeps its
            // earlier flag state.
            _Invalid = false;
        }


        public Guid BaseCategoryID
        {
            get { return _BaseCategoryID; }
        }
        public Guid ID
        {
            get { return _ID; }
        }
        public string Name
        {
            get { return _Name; }
        }
        public string LocalName
        {
            get
            {
                RefreshDataIfNeeded();
                return _LocalName;
            }
        }
        public string FontName
        {
            get
            {
                RefreshDataIfNeeded();
                return _FontName;
            }
        }
        public int FontSize
        {
            get
            {
                RefreshDataIfNeeded();
                return _FontSize;
            }
        }
        public CharSet FontCharSet
        {
            get
            {
                RefreshDataIfNeeded();
                return _FontCharSet;
            }
        }

        public int Count
        {
            get { return ItemsByIndex.Count; }
        }
        public FontAndColorSetting this[int index]
        {
            get { return ItemsByIndex[index]; }
        }
        public FontAndColorSetting this[string name]
        {
            get
            {
                FontAndColorSetting value;
                if (ItemsByName.TryGetValue(name, out value))
                    return value;
                else
                    return DefaultFontAndColorSettings.ByName(name);
            }
        }

        /// <summary>
        /// Rebuilds state from the cache. Returns false when no storage is configured, when Count
        /// is zero or missing, or when the font name, base category ID or any setting name is
        /// empty. Fields read before a false return stay overwritten, and _Invalid is cleared only
        /// on full success.
        /// </summary>
        public bool LoadFromStorage()
        {
            DecoupledStorage storage = GetDecoupledStorage();
            if (storage == null)
                return false;
            using(storage)
            {
                int count = storage.ReadInt32(STR_Root, STR_ItemsCount, 0);
                if (count <= 0)
                    return false;
                _LocalName = storage.ReadString(STR_Root, STR_LocalName, "");
                _FontName = storage.ReadString(STR_Root, STR_FontName, "");
                if (string.IsNullOrEmpty(_FontName))
                    return false;
                _FontSize = storage.ReadInt32(STR_Root, STR_FontSize, 10);
                _FontCharSet = storage.ReadEnum<CharSet>(STR_Root, STR_FontCharSet, CharSet.Default);
                string categoryID = storage.ReadString(STR_Root, STR_BaseCategoryID, "");
                if (string.IsNullOrEmpty(categoryID))
					return false;
                // new Guid throws FormatException on a malformed stored string; the using block
                // still disposes the storage.
                _BaseCategoryID = new Guid(categoryID);
                _ItemsByIndex = new List<FontAndColorSetting>();
                _ItemsByName = new Dictionary<string, FontAndColorSetting>();
                for (int i = 0; i < count; i++)
                {
                    string name = storage.ReadString(STR_Root, string.Format("Setting {0}", i), "");
                    if (string.IsNullOrEmpty(name))
                        return false;
                    // The setting is constructed from storage even when its name is a duplicate,
                    // but only the first setting with a given name is kept.
                    FontAndColorSetting setting = new FontAndColorSetting(this, name, storage);
                    if (!_ItemsByName.ContainsKey(name))
                    {
                        _ItemsByIndex.Add(setting); 
                        _ItemsByName.Add(name, setting);
                    }
                    // This match is not limited to the first one, so the last "Plain Text" or
                    // "Text" entry read becomes PlainTextSetting.
                    if ((name == STR_PlainText) || (name == STR_Text))
                        _PlainTextSetting = setting;
                }
            }
            _Invalid = false;
            return true;
        }
        /// <summary>
        /// Writes a full snapshot in the layout LoadFromStorage expects. Unless dontRefresh is set,
        /// each setting first refreshes any stale data; reading Count also loads the items from the
        /// host if they are not yet present.
        /// </summary>
        public void StoreToStorage(bool dontRefresh)
        {
            if (!dontRefresh)
            {
                for (int i = 0; i < Count; i++)
                    _ItemsByIndex[i].RefreshDataIfNeeded();
            }
            DecoupledStorage storage = GetDecoupledStorage();
            if (storage == null)
                return;
            using(storage)
            {
                // ClearAll first removes entries from an earlier snapshot, such as a leftover
                // "Setting 5" after the list has shrunk to three items.
                storage.ClearAll();
                storage.WriteInt32(STR_Root, STR_ItemsCount, Count);
                StoreFontToStorage(storage);
                for(int i = 0; i < Count; i++)
                {
					storage.WriteString(STR_Root, string.Format("Setting {0}", i), _ItemsByIndex[i].Name);
					_ItemsByIndex[i].StoreTo(storage);
                }
            }
        }
        private void StoreFontToStorage()
        {
            DecoupledStorage storage = GetDecoupledStorage();
            if (storage == null)
                return;
            using (storage)
            {
                StoreFontToStorage(storage);
            }
        }
        private void StoreFontToStorage(DecoupledStorage storage)
        {
            if (storage == null)
                return;
            storage.WriteString(STR_Root, STR_LocalName, LocalName);
            storage.WriteString(STR_Root, STR_FontName, FontName);
            storage.WriteInt32(STR_Root, STR_FontSize, FontSize);
            storage.WriteEnum(STR_Root, STR_FontCharSet, FontCharSet);
            storage.WriteString(STR_Root, STR_BaseCategoryID, BaseCategoryID.ToString());	
        }
        /// <summary>
        /// Rewrites only one item, under its current index: "Setting 2" for the third item, for
        /// example. An item not in the list, or a call made before any list exists, writes nothing,
        /// and the stored Count is left unchanged.
        /// </summary>
        internal void Store(FontAndColorSetting setting)
        {
            if (_ItemsByIndex == null)
                return;
            DecoupledStorage storage = GetDecoupledStorage();
            if (storage == null)
                return;
            using (storage)
            {
                int index = _ItemsByIndex.IndexOf(setting);
                if ((index < 0) || (index >= _ItemsByIndex.Count))
                    return;
				storage.WriteString(STR_Root, string.Format("Setting {0}", index), setting.Name);
				setting.StoreTo(storage);
            }
        }

        private DecoupledStorage GetDecoupledStorage()
        {
            if (string.IsNullOrEmpty(_Category) || string.IsNullOrEmpty(_PageName))
                return null;
            // One trailing '0' is removed from the version, so page "Fonts" with a version of
            // "7.0" gives the path "Fonts7.".
            string path = string.Format(@"{0}{1}", _PageName, VSVersion);
            DecoupledStorage storage = SolriNex.Options.GetStorage(_Category, path);
            storage.SuppressErrorDialog = true;
            return storage;
        }

        private string VSVersion
        {
            get
            {
                string result = SolriNex.ApplicationObject.Version;
                if ((result.Length > 0) && (result[result.Length - 1] == '0'))
                    result = result.Remove(result.Length - 1, 1);
                return result;
            }
        }

        /// <summary>
        /// Set these two from outside to enable the cache. While either is null or empty, every
        /// storage method does nothing or returns false.
        /// </summary>
        internal string StorageCategory
        {
            get { return _Category; }
            set { _Category = value; }
        }
        internal string StoragePageName
        {
            get { return _PageName; }
            set { _PageName = value; }
        }

    }
}
