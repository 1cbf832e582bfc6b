namespace DevExpress.SolriNex.Core.Settings
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Text;
    using System.Threading;
    using System.Xml;
    using DevExpress.SolriNex.Common;

    /// <summary>
    /// Where the settings files are and how they are opened: one XML file per page, named after
    /// the page, in the folder of its category under the settings folder (the user's for writing;
    /// for reading the user's when it is there, else the installed one).
    /// </summary>
    internal static class SettingsManager
    {
        private const string STR_Xml = ".xml";
        private static readonly Dictionary<string, Mutex> _FileMutexes = new Dictionary<string, Mutex>();
        private static string _LastNodeName;
        private static bool _IsUpdating;

        private static string GetRelativeFileName(string category, string page)
        {
            return Path.Combine(Settings.GetCategoryName(category), page + STR_Xml);
        }

        private static Mutex GetFileMutex(string path)
        {
            string key = Path.GetFullPath(path).ToUpperInvariant();
            lock (_FileMutexes)
            {
                Mutex mutex;
                if (!_FileMutexes.TryGetValue(key, out mutex))
                {
                    mutex = new Mutex();
                    _FileMutexes.Add(key, mutex);
                }
                return mutex;
            }
        }

        public static string GetSettingsTargetFileReadPath(string category, string page)
        {
            return ZenmeRixPaths.GetInstance().GetSettingsReadPath(GetRelativeFileName(category, page));
        }

        public static string GetSettingsInstallBaseReadPath(string category, string page)
        {
            return Path.Combine(ZenmeRixPaths.GetInstance().SettingsInstallPath, GetRelativeFileName(category, page));
        }

        public static bool SettingsFileExistForReading(string category, string page)
        {
            return File.Exists(GetSettingsTargetFileReadPath(category, page));
        }

        public static XmlReader GetXmlReader(string category, string page)
        {
            return GetXmlReader(GetSettingsTargetFileReadPath(category, page));
        }

        public static XmlReader GetXmlReader(string filePath)
        {
            XmlReaderSettings settings = new XmlReaderSettings();
            settings.IgnoreWhitespace = true;
            return XmlReader.Create(filePath, settings);
        }

        /// <summary>
        /// Opens the page's file in the user's settings folder for writing; the container holds the
        /// file's lock until it is disposed.
        /// </summary>
        public static XmlTextWriterContainer GetXmlWriterContainer(string category, string page)
        {
            string path = ZenmeRixPaths.GetInstance().GetSettingsWritePath(GetRelativeFileName(category, page));
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            Mutex mutex = GetFileMutex(path);
            mutex.WaitOne();
            try
            {
                return new XmlTextWriterContainer(mutex, new XmlTextWriter(path, Encoding.UTF8));
            }
            catch
            {
                mutex.ReleaseMutex();
                throw;
            }
        }

        /// <summary>
        /// Settings holding the one page read from file, under the given category.
        /// </summary>
        public static Settings LoadFromFile(string category, string page, string file)
        {
            Settings settings = new Settings();
            using (XmlTextReader reader = new XmlTextReader(file))
            {
                reader.WhitespaceHandling = WhitespaceHandling.None;
                Page loaded = (Page)new Page().Get(reader, page);
                settings.Categories[string.IsNullOrEmpty(category) ? Settings.STR_RootCategory : category].Pages.Add(loaded);
            }
            return settings;
        }

        public static string SettingsPath
        {
            get { return ZenmeRixPaths.GetInstance().GetSettingsWritePath(string.Empty); }
        }

        /// <summary>
        /// The name last reached through a node list's indexer; a page made there loads from the
        /// file of this category.
        /// </summary>
        public static string LastNodeName
        {
            get { return _LastNodeName; }
            set { _LastNodeName = value; }
        }

        public static bool IsUpdating
        {
            get { return _IsUpdating; }
        }
    }
}
