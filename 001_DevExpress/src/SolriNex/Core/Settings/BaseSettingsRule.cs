/*
 * Recomputes stored count settings from how many numbered entries actually exist in a settings
 * tree. A rule names a page as "Category\Page", a target as "Section\Setting" and a counting
 * prefix. Apply splits these paths, checks that the page exists, and then for each language counts
 * the entries whose names are the prefix followed by an integer. It writes the result into the
 * target setting. The count is the highest suffix found, plus one when suffix 0 is present.
 * RegExAliasEntriesSettingsRule instead counts inside every section whose name starts with a given
 * prefix, and it writes each result into that same section.
 */
using System;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core.Settings
{
    abstract class BaseSettingsRule
    {
        public abstract string PagePath { get; }
        public abstract string SettingToChange { get; }
        public abstract string SettingToCount { get; }

        /// <summary>
        /// "Editor\Selection" gives "Selection". A path with no backslash is returned whole. With
        /// "A\B\C" only the part after the last backslash, "C", is the page.
        /// </summary>
        protected string GetPageName()
        {
            if (String.IsNullOrEmpty(PagePath))
                return String.Empty;
            int index = PagePath.LastIndexOf('\\');
            //Page
            if (index < 0)
                return PagePath;
            //Category\Page
            return PagePath.Substring(index + 1);
        }

        /// <summary>
        /// "A\B\C" gives category "A\B". A path with no backslash yields the placeholder "*Root*",
        /// so a bare page name is treated as belonging to that root category.
        /// </summary>
        protected string GetCategoryName()
        {
            if (String.IsNullOrEmpty(PagePath))
                return String.Empty;
            int index = PagePath.LastIndexOf('\\');
            //Page
            if (index < 0)
                return "*Root*";
            //Category\Page
            return PagePath.Substring(0, index);
        }

        /// <summary>
        /// Names are compared with ==, an ordinal case-sensitive match. Any null or empty argument
        /// answers false.
        /// </summary>
        protected bool HasPage(Settings settings, string category, string page)
        {
            if (settings == null ||
                String.IsNullOrEmpty(category) ||
                String.IsNullOrEmpty(page))
                return false;
            foreach (Category cat in settings.Categories)
            {
                if (cat.Name == category)
                {
                    foreach (Page pg in cat.Pages)
                        if (pg.Name == page)
                            return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Only reads the lists; it adds nothing. This check runs before the counting methods index
        /// into the tree, because their indexers would otherwise create the missing nodes.
        /// </summary>
        protected bool HasSection(ISettingNodeList<Language> languages, string language, string section)
        {
            if (languages == null || String.IsNullOrEmpty(language) || String.IsNullOrEmpty(section))
                return false;
            foreach (Language lang in languages)
                if (lang.Name == language)
                    foreach (Section sec in lang.Sections)
                        if (sec.Name == section)
                            return true;
            return false;
        }

        /// <summary>
        /// Counts settings directly inside one section. For example, settings Item0, Item1 and
        /// Item2 with the prefix "Item" give a maximum of 2, and since 0 is present the result is
        /// 3. With only Item1 and Item2 the result is 2. No matches, or a missing section, give -1.
        /// </summary>
        protected int GetRealCountInSection(Settings settings, string category, string page, string language, string section)
        {
            int count = -1;
            bool startsWithZero = false;
            string settingToCount = SettingToCount;
            Page pageObject = settings.Categories[category].Pages[page];
            if (!HasSection(pageObject.Languages, language, section))
                return -1;
            ISettingNodeList<Setting> settingsList = pageObject.Languages[language].Sections[section].Settings;
            foreach (Setting setting in settingsList)
            {
                string settingName = setting.Name;
                // If SettingToCount is empty, every name matches, and the whole setting name must
                // parse as an integer to count.
                if (settingName.StartsWith(settingToCount))
                {
                    string countStr = settingName.Substring(settingToCount.Length);
                    ChangeResultIfPossible(countStr, ref count, ref startsWithZero);
                }
            }
            if (!startsWithZero)
                return count;
            return count + 1;
        }

        /// <summary>
        /// When SettingToCount has no backslash, it is a prefix for section names within the
        /// language. Otherwise "Path\Prefix" counts the settings named Prefix+number inside section
        /// Path. The section argument only gates the HasSection check.
        /// </summary>
        protected int GetRealCount(Settings settings, string category, string page, string language, string section)
        {
            int count = -1;
            int lastSeparator = SettingToCount.LastIndexOf('\\');
            bool startsWithZero = false;
            bool countSections = lastSeparator < 0;
            string path = countSections ? SettingToCount : SettingToCount.Substring(0, lastSeparator);
            string settName = countSections ? SettingToCount : SettingToCount.Substring(lastSeparator + 1);
            Page pg = settings.Categories[category].Pages[page];
            if (!HasSection(pg.Languages, language, section))
                return -1;
            Language lang = pg.Languages[language];
            if (countSections)
            {
                ISettingNodeList<Section> sectionsList = lang.Sections;
                foreach (Section sec in sectionsList)
                {
                    string secName = sec.Name;
                    if (secName.StartsWith(path))
                    {
                        string countStr = secName.Substring(path.Length);
                        ChangeResultIfPossible(countStr, ref count, ref startsWithZero);
                    }
                }
            }
            else
            {
                // The Sections indexer adds an empty section named path when none exists, and that
                // empty section then contributes no count.
                ISettingNodeList<Setting> settingsList = lang.Sections[path].Settings;
                foreach (Setting setting in settingsList)
                {
                    string settingName = setting.Name;
                    if (settingName.StartsWith(settName))
                    {
                        string countStr = settingName.Substring(settName.Length);
                        ChangeResultIfPossible(countStr, ref count, ref startsWithZero);
                    }
                }
            }
            if (!startsWithZero)
                return count;
            return count + 1;
        }

        /// <summary>
        /// Takes the part before the last backslash of SettingToChange: "Sec\Opt" gives "Sec", and
        /// "A\B\C" gives "A\B". With no backslash the result is empty, which makes Apply return.
        /// </summary>
        private string GetSectionName()
        {
            if (String.IsNullOrEmpty(SettingToChange))
                return String.Empty;
            int index = SettingToChange.LastIndexOf('\\');
            if (index < 0)
                return String.Empty;
            return SettingToChange.Substring(0, index);
        }

        private string GetSettingToChange()
        {
            if (String.IsNullOrEmpty(SettingToChange))
                return String.Empty;
            int index = SettingToChange.LastIndexOf('\\');
            if (index < 0)
                return String.Empty;
            return SettingToChange.Substring(index + 1);
        }

        /// <summary>
        /// Keeps a running maximum of the parsed suffixes. Suffixes that cannot be parsed map to
        /// -1, and negative ones never raise the maximum. Seeing suffix 0 only sets the flag that
        /// later adds one to the result.
        /// </summary>
        private void ChangeResultIfPossible(string countStr, ref int result, ref bool startsWithZero)
        {
            int value = GetValueFromString(countStr);
            if (value == 0)
                startsWithZero = true;
            if (value > result)
                result = value;
        }

        private int GetValueFromString(string countStr)
        {
            if (String.IsNullOrEmpty(countStr))
                return -1;
            int result;
            // Int32.TryParse with the current culture, so surrounding whitespace or a leading sign
            // such as "-3" is accepted.
            bool succeeded = Int32.TryParse(countStr, out result);
            if (succeeded)
                return result;
            return -1;
        }

        #region Public
        /// <summary>
        /// Does nothing unless the page path, section and setting names are all non-empty and the
        /// page exists. A count of 0 or -1 leaves the target alone.
        /// </summary>
        public virtual void Apply(Settings settings)
        {
            string pageName = GetPageName();
            string category = GetCategoryName();
            string sectionName = GetSectionName();
            string settingToChange = GetSettingToChange();
            if (String.IsNullOrEmpty(pageName) ||
                String.IsNullOrEmpty(category) ||
                String.IsNullOrEmpty(sectionName) ||
                String.IsNullOrEmpty(settingToChange))
                return;
            if (!HasPage(settings, category, pageName))
                return;
            ISettingNodeList<Language> languages = settings.Categories[category].Pages[pageName].Languages;
            foreach (Language language in languages)
            {
                int count = GetRealCount(settings, category, pageName, language.Name, sectionName);
                // The Settings indexer creates the target setting if it is missing, so a positive
                // count always ends up stored.
                if (count > 0)
                    settings.Categories[category].Pages[pageName].Languages[language.Name].Sections[sectionName].Settings[settingToChange].Value = count;
            }
        }
        #endregion
    }

    abstract class RegExAliasEntriesSettingsRule : BaseSettingsRule
    {
        public abstract string SectionToCountIn { get; }
        public abstract string SettingToChangeIn { get; }

        /// <summary>
        /// Unlike the base rule, each language can receive several writes, one per section whose
        /// name starts with SectionToCountIn. Each write goes to that section's own
        /// SettingToChangeIn setting.
        /// </summary>
        public override void Apply(Settings settings)
        {
            string pageName = GetPageName();
            string category = GetCategoryName();
            string sectionToCountIn = SectionToCountIn;
            string settingNameToChange = SettingToChangeIn;
            if (String.IsNullOrEmpty(pageName) ||
                String.IsNullOrEmpty(category) ||
                String.IsNullOrEmpty(sectionToCountIn) ||
                String.IsNullOrEmpty(settingNameToChange))
                return;
            if (!HasPage(settings, category, pageName))
                return;
            ISettingNodeList<Language> languages = settings.Categories[category].Pages[pageName].Languages;
            foreach (Language language in languages)
            {
                ISettingNodeList<Section> sectionsList = language.Sections;
                foreach (Section sec in sectionsList)
                {
                    string secName = sec.Name;
                    if (!secName.StartsWith(sectionToCountIn))
                        continue;
                    // Counting finishes enumerating this section's settings before the write below
                    // can add a setting to that list.
                    int count = GetRealCountInSection(settings, category, pageName, language.Name, sec.Name);
                    if (count > 0)
                        settings.Categories[category].Pages[pageName].Languages[language.Name].Sections[sec.Name].Settings[settingNameToChange].Value = count;
                }
            }
        }

        /// <summary>
        /// An empty page path makes Apply return at once, so a derived rule has to override
        /// PagePath for Apply to do anything.
        /// </summary>
        public override string PagePath
        {
            get { return String.Empty; }
        }

        public override string SettingToChange
        {
            get { return String.Empty; }
        }

        public override string SettingToCount
        {
            get { return String.Empty; }
        }
    }
}
