/*
 * Reads and writes a storage's settings as text in one INI file, which is opened only when first
 * used. Typed reads go through Read<T>, which turns the stored string into the type with its
 * TypeDescriptor converter. When the key is missing or the text won't convert, it returns the
 * caller's default and logs the failure through the owning storage. Writes turn values into
 * strings before storing them. The file may first be opened from the installed settings rather
 * than the write path. WriteStorageData later saves the changes, moving every entry into a file at
 * the write path when the open file lies elsewhere.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Web;
using System.Xml;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Drawing;
using DevExpress.ZenmeRix.IO;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Internal class used by the storage class to read/write data into an INI file: one file a
    /// page and language, the neutral language in "page.ini", any other in "page.language".
    /// </summary>
    internal class IniFileStorageObject : IStorageObject
    {
        public const string STR_Ini = ".ini";

        DecoupledStorage _OwnerStorage;
        /// <summary>
        /// Null until Ini is first read, and replaced by WriteStorageData when it saves to another
        /// path; Modified treats null as unchanged.
        /// </summary>
        IniFile _IniFile;

        public IniFileStorageObject(DecoupledStorage storage)
        {
            _OwnerStorage = storage;
        }

        IniFile Ini
        {
            get
            {
                // FileName is evaluated only here, so the path is fixed at first use and later
                // changes to the owner's write path are not picked up until a save replaces the
                // file.
                if (_IniFile == null)
                    _IniFile = new IniFile(FileName);
                return _IniFile;
            }
        }

        /// <summary>
        /// Null or empty gives ".ini"; a language ID such as "de" gives ".de".
        /// </summary>
        public string GetExtension(string languageID)
        {
            if (string.IsNullOrEmpty(languageID))
                return DefaultExtension;
            return "." + languageID;
        }

        public string GetSettingsWritePath(string path)
        {
            return ZenmeRixPaths.GetInstance().GetSettingsWritePath(path);
        }

        public string ReadString(string section, string key, string defaultValue, bool encoded)
        {
            string value = Ini.ReadString(section, key, defaultValue);
            // A null value, such as a null default for a missing key, is returned without
            // decoding; "a%20b" decodes to "a b".
            if (encoded && value != null)
                value = HttpUtility.UrlDecode(value);
            return value;
        }
        public void WriteString(string section, string key, string value, bool encoded)
        {
            // Encoding keeps spaces and line breaks out of the raw entry, so "a b" is stored as
            // "a+b".
            Ini.WriteString(section, key, encoded ? HttpUtility.UrlEncode(value) : value);
        }

        T Read<T>(string section, string key, T defaultValue)
        {
            // A null default tells a missing key apart from a stored value, so only a key that is
            // really absent returns defaultValue without trying a conversion.
            string text = Ini.ReadString(section, key, null);
            if (text == null)
                return defaultValue;
            try
            {
                return (T)TypeDescriptor.GetConverter(typeof(T)).ConvertFromString(text);
            }
            catch (Exception ex)
            {
                // A bad entry, such as "abc" read as an int, is logged against its section and key
                // and becomes the default, so callers never see the exception.
                _OwnerStorage.LogReadException(section, key, ex);
                return defaultValue;
            }
        }
        public int ReadInt32(string section, string key, int defaultValue) { return Read<int>(section, key, defaultValue); }
        public Color ReadColor(string section, string key, Color defaultValue) { return Read<Color>(section, key, defaultValue); }
        public char ReadChar(string section, string key, char defaultValue) { return Read<char>(section, key, defaultValue); }
        public bool ReadBoolean(string section, string key, bool defaultValue) { return Read<bool>(section, key, defaultValue); }
        public DateTime ReadDateTime(string section, string key, DateTime defaultValue) { return Read<DateTime>(section, key, defaultValue); }
        public float ReadSingle(string section, string key, float defaultValue) { return Read<float>(section, key, defaultValue); }
        public double ReadDouble(string section, string key, double defaultValue) { return Read<double>(section, key, defaultValue); }
        public object ReadEnum(string section, string key, Type enumType, object defaultValue)
        {
            // The same pattern as Read<T>, but with the enum type chosen at run time and parsed by
            // StringToEnum.
            string text = Ini.ReadString(section, key, null);
            if (text == null)
                return defaultValue;
            try
            {
                return SolriNex.Reflection.StringToEnum(enumType, text);
            }
            catch (Exception ex)
            {
                _OwnerStorage.LogReadException(section, key, ex);
                return defaultValue;
            }
        }
        /// <summary>
        /// A list is stored as in the XML storage: "key_Count" and one "key_i" entry an item.
        /// </summary>
        public string[] ReadStrings(string section, string key, string[] defaultValue, bool encoded)
        {
            // A missing count reads as 0 and yields an empty array rather than defaultValue. Items
            // without an entry become empty strings, so Recent_Count=2 reads Recent_0 and
            // Recent_1.
            int count = ReadInt32(section, key + "_Count", 0);
            string[] result = new string[count];
            for (int i = 0; i < count; i++)
                result[i] = ReadString(section, string.Format("{0}_{1}", key, i), string.Empty, encoded);
            return result;
        }

        public void WriteInt32(string section, string key, int value) { Ini.WriteString(section, key, Convert.ToString(value)); }
        public void WriteColor(string section, string key, Color value) { Ini.WriteString(section, key, GraphicUtilities.ColorToString(value)); }
        public void WriteChar(string section, string key, char value) { Ini.WriteString(section, key, Convert.ToString(value)); }
        public void WriteBoolean(string section, string key, bool value) { Ini.WriteString(section, key, Convert.ToString(value)); }
        public void WriteDateTime(string section, string key, DateTime value) { Ini.WriteString(section, key, Convert.ToString(value)); }
        public void WriteSingle(string section, string key, float value) { Ini.WriteString(section, key, Convert.ToString(value)); }
        public void WriteDouble(string section, string key, double value) { Ini.WriteString(section, key, Convert.ToString(value)); }
        /// <summary>
        /// Enums are stored by their ToString text, which ReadEnum parses back.
        /// </summary>
        public void WriteEnum(string section, string key, object value) { Ini.WriteString(section, key, value.ToString()); }
        public void WriteStrings(string section, string key, string[] value, bool encoded)
        {
            if (value == null)
                return;
            // The count goes first. Writing a shorter list leaves higher-numbered entries from an
            // earlier list in the file, but ReadStrings stops at the count. A null list writes
            // nothing and keeps the old list.
            WriteInt32(section, key + "_Count", value.Length);
            for (int i = 0; i < value.Length; i++)
                WriteString(section, string.Format("{0}_{1}", key, i), value[i], encoded);
        }

        /// <summary>
        /// An INI file holds no XML: nodes are kept in the XML storage only.
        /// </summary>
        public XmlNode ReadXmlNode(string name) { return null; }
        /// <summary>
        /// Nodes passed in here are dropped; ReadXmlNode always answers null.
        /// </summary>
        public void WriteXmlNode(string name, XmlNode value) { }

        public void FilterFiles(List<string> files) { }

        public void Clear() { Ini.Clear(); }
        public void DeleteKey(string sectionName, string keyName) { Ini.DeleteKey(sectionName, keyName); }
        public void EraseSection(string sectionName) { Ini.EraseSection(sectionName); }
        public string[] GetKeys(string section) { return Ini.GetKeys(section); }
        public string[] GetSections() { return Ini.GetSections(); }
        public bool ValueExists(string section, string key) { return Ini.ValueExists(section, key); }

        /// <summary>
        /// Works on the given storage's write path, not on this object's file, and does nothing
        /// when there is no path or no file there.
        /// </summary>
        public void DeleteStorage(DecoupledStorage storage)
        {
            if (storage == null)
                return;
            string path = storage.GetWritePath();
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
                return;
            // The directory compare ignores case, so a differently cased path to the install
            // folder still counts as bundled.
            if (string.Compare(Path.GetDirectoryName(path), ZenmeRixPaths.GetInstance().SettingsInstallPath, true) == 0)
                return;   // Don't delete bundled settings contained in the install folder
            try
            {
                File.Delete(path);
            }
            catch (Exception ex)
            {
                // A failed delete is only logged, and the file stays where it was.
                DevExpress.SolriNex.Diagnostics.Core.Log.SendException(string.Format("Exception occurred while trying to delete settings file from '{0}'", path), ex);
            }
        }

        /// <summary>
        /// Reads from the file the storage writes to; where that isn't there yet, from the
        /// installed settings. The file is always written to the write path.
        /// </summary>
        public void WriteStorageData(bool suppressErrorDialog)
        {
            // A storage that was never opened, or only read, leaves the disk untouched.
            if (_IniFile == null || !_IniFile.Modified)
                return;
            try
            {
                IniFile target = _IniFile;
                string writePath = _OwnerStorage.GetWritePath();
                // The file opened from the installed read path is never overwritten. Every section
                // and key is copied into a new file at the write path, which then becomes the
                // cached file, so later reads and saves use it. The path compare is ordinal and
                // case-sensitive.
                if (target.FileName != writePath)
                {
                    target = new IniFile(writePath);
                    // Values are copied as raw text, so URL-encoded entries stay encoded.
                    foreach (string section in _IniFile.GetSections())
                        foreach (string key in _IniFile.GetKeys(section))
                            target.WriteString(section, key, _IniFile.ReadString(section, key, string.Empty));
                    _IniFile = target;
                }
                target.Save();
            }
            catch (Exception ex)
            {
                // With suppressErrorDialog set, a failed save is swallowed with no report.
                if (!suppressErrorDialog)
                    FrmErrorSavingSettings.ShowError(_OwnerStorage, ex);
            }
        }

        public string DefaultExtension { get { return STR_Ini; } }
        public string FileExtension { get { return GetExtension(_OwnerStorage.LanguageID); } }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public string FileName
        {
            get
            {
                string writePath = _OwnerStorage.GetWritePath();
                // When a base folder is set, the write path is used even before its file exists,
                // so the first save creates it there. Otherwise a missing file falls back to the
                // installed copy, for instance the page name plus ".ini" for the neutral language.
                if (File.Exists(writePath) || !string.IsNullOrEmpty(_OwnerStorage.BaseFolder))
                    return writePath;
                return ZenmeRixPaths.GetInstance().GetSettingsReadPath(_OwnerStorage.GetFullPageName() + FileExtension);
            }
        }

        public string[] Sections { get { return GetSections(); } }
        /// <summary>
        /// Reading this opens the file if it isn't open yet.
        /// </summary>
        public object StorageObjectFile { get { return Ini; } }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool Modified
        {
            // The getter does not open the file, so asking about an unused storage creates no
            // IniFile; the setter does open it.
            get { return _IniFile != null && _IniFile.Modified; }
            set { Ini.Modified = value; }
        }
    }
}
