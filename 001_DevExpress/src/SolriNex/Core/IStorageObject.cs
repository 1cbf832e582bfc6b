/*
 * Declares a section-and-key settings store and the kinds of backing format it may use. Values are
 * written and read by typed methods, and each Read method takes a fallback of its own type. Whole
 * sections, single keys and XML nodes can also be handled, and WriteStorageData takes a flag to
 * suppress the error dialog.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Xml;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Names the backing format of a store: INI, XML or a user-defined one.
    /// </summary>
    public enum StorageObjectType
    {
        INI,
        XML,
        UserDefined
    }

    public interface IStorageObject
    {
        string GetExtension(string languageID);
        void Clear();
        void DeleteKey(string sectionName, string keyName);
        void DeleteStorage(DecoupledStorage storage);
        void EraseSection(string sectionName);
        string[] GetKeys(string section);
        string[] GetSections();
        /// <summary>
        /// Lets a caller tell a missing key from one that holds the fallback value.
        /// </summary>
        bool ValueExists(string section, string key);
        void FilterFiles(List<string> files);
        void WriteStorageData(bool suppressErrorDialog);
        void WriteInt32(string section, string key, int value);
        /// <summary>
        /// Enums are written as object and read back with an explicit Type, so ReadEnum returns an
        /// object that the caller casts.
        /// </summary>
        void WriteEnum(string section, string key, object value);
        /// <summary>
        /// String writes carry an encoded flag, matched by the flag on ReadString and ReadStrings.
        /// </summary>
        void WriteStrings(string section, string key, string[] value, bool encoded);
        void WriteDouble(string section, string key, double value);
        void WriteSingle(string section, string key, float value);
        void WriteDateTime(string section, string key, DateTime value);
        void WriteBoolean(string section, string key, bool value);
        void WriteChar(string section, string key, char value);
        void WriteColor(string section, string key, Color value);
        void WriteString(string section, string key, string value, bool encoded);
        void WriteXmlNode(string name, XmlNode value);
        object ReadEnum(string section, string key, Type enumType, object defaultValue);
        string[] ReadStrings(string section, string key, string[] defaultValue, bool encoded);
        double ReadDouble(string section, string key, double defaultValue);
        float ReadSingle(string section, string key, float defaultValue);
        DateTime ReadDateTime(string section, string key, DateTime defaultValue);
        bool ReadBoolean(string section, string key, bool defaultValue);
        char ReadChar(string section, string key, char defaultValue);
        Color ReadColor(string section, string key, Color defaultValue);
        int ReadInt32(string section, string key, int defaultValue);
        string ReadString(string section, string key, string defaultValue, bool encoded);
        XmlNode ReadXmlNode(string name);
        string DefaultExtension { get; }
        string FileExtension { get; }
        string FileName { get; }
        string GetSettingsWritePath(string path);
        string[] Sections { get; }
        object StorageObjectFile { get; }
        bool Modified { get; set; }
    }
}
