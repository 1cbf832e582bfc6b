/*
 * Keeps one owner storage's settings in an in-memory settings tree and maps typed read and write
 * calls onto string values addressed by the owner's category, page and language plus a section and
 * key. Reads go through Settings.Read with a caller default, and writes turn each value into text
 * before Settings.Write. String arrays are stored as a "_Count" key plus indexed keys, with
 * optional URL encoding. Category, page and language are fetched from the owner on every call, so
 * changing the owner redirects later calls. Nothing reaches disk until WriteStorageData saves a
 * modified tree, and DeleteStorage removes a stored file or one of its languages.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Web;
using System.Xml;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core.Settings;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.Drawing;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Internal class used by the storage class to read/write data into an XML file.
    /// </summary>
    internal class XmlFileStorageObject : IStorageObject
    {
        /// <summary>
        /// The same extension is returned by DefaultExtension, FileExtension and GetExtension,
        /// whatever the language.
        /// </summary>
        public const string STR_Xml  = ".xml";

        /// <summary>
        /// Supplies the category, page and language ID for every call, and receives logged read
        /// errors and the save error dialog.
        /// </summary>
        DecoupledStorage        _OwnerStorage;
        /// <summary>
        /// Created in the constructor and, if it is ever null, re-created by the Settings property.
        /// </summary>
        DevExpress.SolriNex.Core.Settings.Settings _Settings;

        public XmlFileStorageObject(DecoupledStorage storage) 
        {
            _OwnerStorage = storage;
            _Settings = new DevExpress.SolriNex.Core.Settings.Settings();
        }
 
        /// <summary>
        /// Decoding happens after the read, so when the key is missing an encoded default is
        /// decoded too. For example, the default "a+b" comes back as "a b".
        /// </summary>
        public string ReadString(string section, string key, string defaultValue, bool encoded)
        {
            string value = Settings.Read(Category, Page, Language, section, key, defaultValue);
            if (encoded)
                value = HttpUtility.UrlDecode(value);
            return value;
        }
        public int ReadInt32(string section, string key, int defaultValue) { return Settings.Read<int>(Category, Page, Language, section, key, defaultValue); }
        public Color ReadColor(string section, string key, Color defaultValue) { return Settings.Read<Color>(Category, Page, Language, section, key, defaultValue); }
        public char ReadChar(string section, string key, char defaultValue)  { return Settings.Read<char>(Category, Page, Language, section, key, defaultValue); }
        public bool ReadBoolean(string section, string key, bool defaultValue) { return Settings.Read<bool>(Category, Page, Language, section, key, defaultValue); }
        public DateTime ReadDateTime(string section, string key, DateTime defaultValue) { return Settings.Read<DateTime>(Category, Page, Language, section, key, defaultValue); }
        public float ReadSingle(string section, string key, float defaultValue) { return Settings.Read<float>(Category, Page, Language, section, key, defaultValue); }
        public double ReadDouble(string section, string key, double defaultValue) { return Settings.Read<double>(Category, Page, Language, section, key, defaultValue); }
        /// <summary>
        /// The count defaults to 0, so a missing count key gives an empty array. With Recent_Count
        /// = 2, the items are read from Recent_0 and Recent_1, and a missing item becomes an empty
        /// string.
        /// </summary>
        public string[] ReadStrings(string section, string key, string[] defaultValue, bool encoded)
        {
            string strKey = key + "_Count";
            int count = Settings.Read<int>(Category, Page, Language, section, strKey, 0);
            string[] resultArray = new string[count];
            for (int i = 0; i < count; i++)
            {
                strKey = string.Format("{0}_{1}", key, i);
                string itemData = Settings.Read(Category, Page, Language, section, strKey, string.Empty);
                resultArray[i] = encoded ? HttpUtility.UrlDecode(itemData) : itemData;
            }
            return resultArray;
        }
        /// <summary>
        /// The default's text is passed as the read default, so a missing key parses back into the
        /// default. defaultValue must not be null because ToString is called on it.
        /// </summary>
        public object ReadEnum(string section, string key, Type enumType, object defaultValue)
        {
            string enumSetting = Settings.Read(Category, Page, Language, section, key, defaultValue.ToString());
            if (enumSetting == null)
                return defaultValue;
            // A stored name that does not parse into enumType is logged through the owner, and the
            // default is returned instead of throwing.
            try
            {
                return SolriNex.Reflection.StringToEnum(enumType, enumSetting);
            }
            catch (Exception ex)
            {
                _OwnerStorage.LogReadException(section, key, ex);
                return defaultValue;
            }
        }
        /// <summary>
        /// An empty category maps to the "*Root*" node. The search is linear and returns the first
        /// node with a matching name, or null if none matches.
        /// </summary>
        public XmlNode ReadXmlNode(string name)
        {
            string category = Category;
            if (string.IsNullOrEmpty(category))
                category = "*Root*";

            List<UserXmlNode> nodes = Settings.Categories[category].Pages[Page].UserXmlData;
            foreach (UserXmlNode node in nodes)
            {
                if (node.Name == name)
                    return node.Data;
            }

            return null;
        }
        public void WriteString(string section, string key, string value, bool encoded)
        {
            string encodedValue = encoded ? HttpUtility.UrlEncode(value) : value;
            Settings.Write(Category, Page, Language, section, key, encodedValue);
        }
        /// <summary>
        /// Convert.ToString formats numbers and dates with the current culture, so the stored text
        /// depends on the culture active when writing.
        /// </summary>
        public void WriteInt32(string section, string key, int value)    { Settings.Write(Category, Page, Language, section, key, Convert.ToString(value)); }
        public void WriteColor(string section, string key, Color value)  
        {
            // Colors are stored in GraphicUtilities' text form rather than through
            // Convert.ToString.
            string colorString = GraphicUtilities.ColorToString(value);
            Settings.Write(Category, Page, Language, section, key, colorString); 
        }
        public void WriteChar(string section, string key, char value)    { Settings.Write(Category, Page, Language, section, key, Convert.ToString(value)); }
        public void WriteBoolean(string section, string key, bool value) { Settings.Write(Category, Page, Language, section, key, Convert.ToString(value)); }
        public void WriteDateTime(string section, string key, DateTime value) { Settings.Write(Category, Page, Language, section, key, Convert.ToString(value)); }
        public void WriteSingle(string section, string key, float value) { Settings.Write(Category, Page, Language, section, key, Convert.ToString(value)); }
        public void WriteDouble(string section, string key, double value) { Settings.Write(Category, Page, Language, section, key, Convert.ToString(value)); }
        /// <summary>
        /// A null array returns without writing, so the existing keys stay as they were. The count
        /// is written first. When a shorter array replaces a longer one, the higher indexed keys
        /// remain in the tree, but reads stop at the new count.
        /// </summary>
        public void WriteStrings(string section, string key, string[] value, bool encoded)
        {
            if (value == null)
                return;

            string strKey = key + "_Count";
            int count = value.Length;
            Settings.Write(Category, Page, Language, section, strKey, count.ToString());
            for (int i = 0; i < count; i++)
            {
                strKey = string.Format("{0}_{1}", key, i);
                string itemData = encoded ? HttpUtility.UrlEncode(value[i]) : value[i];
                Settings.Write(Category, Page, Language, section, strKey, itemData);
            }
        }
        public void WriteEnum(string section, string key, object value)
        {
            Settings.Write(Category, Page, Language, section, key, value.ToString());
        }
        /// <summary>
        /// Replaces the first node with the same name, or adds one if none matches. The new node
        /// always goes at the end of the list.
        /// </summary>
        public void WriteXmlNode(string name, XmlNode value) 
        {
            string category = Category;
            if (string.IsNullOrEmpty(category))
                category = "*Root*";

            List<UserXmlNode> nodes = Settings.Categories[category].Pages[Page].UserXmlData;
            foreach (UserXmlNode node in nodes)
            {
                if (node.Name == name)
                {
                    nodes.Remove(node);
                    // Leaving the loop right after Remove is required, because a List enumerator
                    // throws if the list changes while it is being enumerated.
                    break;
                }
            }
               UserXmlNode userNode = new UserXmlNode(name, value);
               nodes.Add(userNode);
        }
        /// <summary>
        /// Loads every candidate file and drops the ones that do not contain the owner's language.
        /// The loop runs backwards so RemoveAt does not shift the indexes still to be visited.
        /// </summary>
        public void FilterFiles(List<string> files)
        {
            if (files == null)
                return;

            string languageID = _OwnerStorage.LanguageID;
            for (int i = files.Count - 1; i >= 0; i--)
            {
                DevExpress.SolriNex.Core.Settings.Settings settings = SettingsManager.LoadFromFile(Category, Page, files[i]);
                if (!(settings.HasLanguage(languageID)))
                    files.RemoveAt(i);
            }
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GetExtension(string languageID)
        {
            return DefaultExtension;
        }

        public string GetSettingsWritePath(string path)
        {
            return ZenmeRixPaths.GetInstance().GetSettingsWritePath(path);
        }

        /// <summary>
        /// Empties every section of the current language and leaves the category, page and language
        /// nodes in place.
        /// </summary>
        public void Clear() 
        {
            string language = DevExpress.SolriNex.Core.Settings.Settings.GetLanguageName(Language);
            Settings.Categories[CategoryKey].Pages[Page].Languages[language].Sections.Clear();
        }

        public void DeleteKey(string sectionName, string keyName)
        {
            Section section = Settings.Categories[CategoryKey].Pages[Page].Languages[Language].Sections[sectionName];
            Setting setting = section.Settings[keyName];
            section.Settings.Remove(setting);
        }

        /// <summary>
        /// Removes the owner's stored data. If the file holds only this category and page's single
        /// language, the whole file is deleted. Otherwise only that language is removed and the
        /// file is saved again. Failures are logged, not thrown.
        /// </summary>
        public void DeleteStorage(DecoupledStorage storage) 
        {
            if (storage == null)
                return;

            string path = storage.GetWritePath();
            if (string.IsNullOrEmpty(path))
                return;

            // The comparison ignores case and checks only the file's own directory, so files in
            // subfolders of the install path are not skipped.
            if (string.Compare(Path.GetDirectoryName(path), ZenmeRixPaths.GetInstance().SettingsInstallPath, true) == 0)
                return;   // Don't delete bundled settings contained in the install folder

            // Only a storage whose StorageObjectFile is a settings tree can be handled here. Any
            // other object makes the call do nothing.
            DevExpress.SolriNex.Core.Settings.Settings s = storage.StorageObjectFile as DevExpress.SolriNex.Core.Settings.Settings;
            if (s == null)
                return;

            try
            {
                if (s.HasSingleLanguage(storage.Category, storage.PageName))
                    File.Delete(path);
                else
                {
                    s.RemoveLanguage(storage.Category, storage.PageName, storage.LanguageID);
                    s.Save();
                }
            }
            catch (Exception ex)
            {
                Log.SendException(string.Format("Exception occurred while trying to delete settings file from '{0}'", path), ex);
            }
        }

        /// <summary>
        /// Keeps the section itself and removes only its settings.
        /// </summary>
        public void EraseSection(string sectionName)
        {
            string language = DevExpress.SolriNex.Core.Settings.Settings.GetLanguageName(Language);
            Settings.Categories[CategoryKey].Pages[Page].Languages[language].Sections[sectionName].Settings.Clear();
        }

        /// <summary>
        /// Returns the setting names in the order the section holds them.
        /// </summary>
        public string[] GetKeys(string section)
        {
            Section s = Settings.Categories[CategoryKey].Pages[Page].Languages[Language].Sections[section];
            List<string> keys = new List<string>();
            foreach (Setting setting in s.Settings)
                keys.Add(setting.Name);
            return keys.ToArray();
        }

        /// <summary>
        /// An empty language name falls back to the "*Neutral*" node.
        /// </summary>
        public string[] GetSections() 
        {
            string language = Language;
            if (string.IsNullOrEmpty(language))
                language = "*Neutral*";

            Language l = Settings.Categories[CategoryKey].Pages[Page].Languages[language];
            List<string> sections = new List<string>();

            foreach (Section section in l.Sections)
                sections.Add(section.Name);

            return sections.ToArray();
        }

        public bool ValueExists(string section, string key)
        {
            return Settings.ValueExist(Category, Page, Language, section, key);
        }

        /// <summary>
        /// Saves only when the tree is marked modified. A save error is returned through the out
        /// parameter and shown in a dialog unless suppressErrorDialog is true.
        /// </summary>
        public void WriteStorageData(bool suppressErrorDialog)
        {
            if (Settings.Modified)
            {
                Exception ex;
                Settings.Save(false, out ex);
                if ((ex != null) && (!suppressErrorDialog))
                    FrmErrorSavingSettings.ShowError(_OwnerStorage, ex);
            }
        }

        /// <summary>
        /// Read from the owner on each access, never cached.
        /// </summary>
        string Category 
        {
            get
            {
                return _OwnerStorage.Category;
            }
        }

        /// <summary>
        /// The category's node in the settings tree: an empty category is the "*Root*" one, where
        /// Settings.Read and Write keep its values.
        /// </summary>
        string CategoryKey
        {
            get
            {
                return string.IsNullOrEmpty(Category) ? DevExpress.SolriNex.Core.Settings.Settings.STR_RootCategory : Category;
            }
        }

        string Page
        {
            get
            {
                return _OwnerStorage.PageName;
            }
        }

        /// <summary>
        /// Turns the owner's current language ID into the name used as the tree's language key.
        /// </summary>
        string Language 
        {
            get 
            { 
                string languageID = _OwnerStorage.LanguageID;
                return DevExpress.SolriNex.Core.Settings.Settings.GetLanguageName(languageID);
            }
        }

        /// <summary>
        /// Lazily creates a new tree if the field is null, so the read and write methods never see
        /// a null tree.
        /// </summary>
        internal DevExpress.SolriNex.Core.Settings.Settings Settings
        {
            get
            {
                if (_Settings == null)
                    _Settings = new DevExpress.SolriNex.Core.Settings.Settings();

                return _Settings;
            }
        }

        #region IStorageObject Members

        public string DefaultExtension
        {
            get { return STR_Xml; }
        }

        public string FileExtension
        {
            get { return STR_Xml; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public string FileName
        {
            get
            {
                return SettingsManager.GetSettingsTargetFileReadPath(Category, Page);
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool Modified
        {
            get
            {
                return _Settings.Modified;
            }
            set
            {
                _Settings.Modified = value;
            }
        }

        public string[] Sections
        {
            get
            {
                return GetSections();
            }
        }

        /// <summary>
        /// Exposes the tree itself. DeleteStorage casts it back to call the language and save
        /// methods.
        /// </summary>
        public object StorageObjectFile
        {
            get
            {
                return _Settings;
            }
        }
        #endregion

    }
}
