namespace DevExpress.SolriNex.Core.Settings
{
    using System;
    using System.ComponentModel;
    using System.IO;

    /// <summary>
    /// The root of the settings tree: Category, Page, Language, Section, Setting. Pages load from
    /// their files when first reached through the indexers; Save writes every page of every
    /// category to its file.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public partial class Settings
    {
        public const string STR_RootCategory = "*Root*";
        public const string STR_NeutralLanguage = "*Neutral*";

        #region Fields
        private ISettingNodeList<Category> _Categories;
        private bool _Modified;
        #endregion

        #region Private
        private static string GetCategoryKey(string category)
        {
            if (string.IsNullOrEmpty(category))
                return STR_RootCategory;
            return category;
        }

        private Section GetSection(string category, string page, string language, string section)
        {
            return Categories[GetCategoryKey(category)].Pages[page].Languages[GetLanguageName(language)].Sections[section];
        }

        private static Setting FindSetting(Section section, string key)
        {
            return section.Settings.Find(delegate(Setting setting) { return setting.Name == key; });
        }
        #endregion

        #region Public
        /// <summary>
        /// An empty language ID names the neutral language.
        /// </summary>
        public static string GetLanguageName(string languageID)
        {
            if (string.IsNullOrEmpty(languageID))
                return STR_NeutralLanguage;
            return languageID;
        }

        /// <summary>
        /// The folder of a category under the settings folder: the root category has none, and
        /// "A\B" is the folder B in A.
        /// </summary>
        public static string GetCategoryName(string category)
        {
            if (string.IsNullOrEmpty(category) || category == STR_RootCategory)
                return string.Empty;
            return category.Replace('\\', Path.DirectorySeparatorChar);
        }

        public string Read(string category, string page, string language, string section, string key, string defaultValue)
        {
            Setting setting = FindSetting(GetSection(category, page, language, section), key);
            if (setting == null || setting.Value == null)
                return defaultValue;
            return Convert.ToString(setting.Value);
        }

        /// <summary>
        /// Values are kept as text; a text that does not convert to T gives the default.
        /// </summary>
        public T Read<T>(string category, string page, string language, string section, string key, T defaultValue)
        {
            string text = Read(category, page, language, section, key, null);
            if (text == null)
                return defaultValue;
            try
            {
                return (T)TypeDescriptor.GetConverter(typeof(T)).ConvertFromString(text);
            }
            catch (Exception)
            {
                return defaultValue;
            }
        }

        public void Write(string category, string page, string language, string section, string key, string value)
        {
            Setting setting = GetSection(category, page, language, section).Settings[key];
            if (Equals(setting.Value, value))
                return;
            setting.Value = value;
            _Modified = true;
        }

        public bool ValueExist(string category, string page, string language, string section, string key)
        {
            return FindSetting(GetSection(category, page, language, section), key) != null;
        }

        public bool HasLanguage(string languageID)
        {
            string language = GetLanguageName(languageID);
            foreach (Category category in Categories)
                foreach (Page page in category.Pages)
                    foreach (Language item in page.Languages)
                        if (item.Name == language)
                            return true;
            return false;
        }

        public bool HasSingleLanguage(string category, string page)
        {
            return Categories[GetCategoryKey(category)].Pages[page].Languages.Count <= 1;
        }

        public void RemoveLanguage(string category, string page, string languageID)
        {
            string language = GetLanguageName(languageID);
            Categories[GetCategoryKey(category)].Pages[page].Languages.RemoveAll(delegate(Language item) { return item.Name == language; });
            _Modified = true;
        }

        public void Save()
        {
            Exception exception;
            Save(true, out exception);
        }

        /// <summary>
        /// Writes every page to its file. With throwOnError false a failure comes back in
        /// exception, and Modified stays set.
        /// </summary>
        public void Save(bool throwOnError, out Exception exception)
        {
            exception = null;
            try
            {
                foreach (Category category in Categories)
                    category.Store(null);
                _Modified = false;
            }
            catch (Exception ex)
            {
                if (throwOnError)
                    throw;
                exception = ex;
            }
        }

        public ISettingNodeList<Category> Categories
        {
            get
            {
                if (_Categories == null)
                    _Categories = new ISettingNodeList<Category>();
                return _Categories;
            }
        }

        public bool Modified
        {
            get { return _Modified; }
            set { _Modified = value; }
        }
        #endregion
    }
}
