/*
 * Captures the context-marked settings of one section and compares two such captures. A setting
 * counts as context when its name starts with one of two prefixes. The constructor copies those
 * settings into a new tree at the same category/page/language/section path. AreEqual checks two
 * captures node by node over sorted clones, comparing names, counts and the string forms of
 * values.
 */
using System;

namespace DevExpress.SolriNex.Core.Settings
{
    class ContextNode
    {
        #region Constants
        public const string STR_ContextSelected = "ContextSelected_";
        public const string STR_ContextExcluded = "ContextExcluded_";
        #endregion

        #region Fields
        private Settings _Context;
        #endregion
        /// <summary>
        /// Indexing the source from Pages downwards adds any missing node on that path, because
        /// ISettingNodeList's indexer creates it. A section with no context settings leaves the
        /// capture with no categories.
        /// </summary>
        public ContextNode(Settings settings, string category, string page, string language, string section)
        {
            _Context = new Settings();
            ISettingNodeList<Setting> settingsNodes = settings.Categories[category].Pages[page].Languages[language].Sections[section].Settings;
            foreach (Setting settingNode in settingsNodes)
            {
                if (IsContext(settingNode.Name))
                    _Context.Categories[category].Pages[page].Languages[language].Sections[section].Settings[settingNode.Name].Value = settingNode.Value;
            }
        }

        #region Public
        /// <summary>
        /// Two nulls are equal, and exactly one null is unequal. Two captures of sections without
        /// context settings both have zero categories and compare as equal.
        /// </summary>
        public static bool AreEqual(ContextNode mainContext, ContextNode secondContext)
        {
            if (mainContext == null && secondContext == null)
                return true;
            if (mainContext == null)
                return false;
            if (secondContext == null)
                return false;
            if (mainContext.Context.Categories.Count != secondContext.Context.Categories.Count)
                return false;
            // Both trees are cloned and sorted and then matched position by position. The
            // comparison therefore relies on Sort putting both trees in the same order at every
            // level.
            Settings main = mainContext.Context.Clone();
            Settings second = secondContext.Context.Clone();
            main.Sort();
            second.Sort();
            for (int catInd = 0; catInd < main.Categories.Count; catInd++)
            {
                Category firstCategory = main.Categories[catInd];
                Category secondCategory = second.Categories[catInd];
                if (firstCategory.Name != secondCategory.Name)
                    return false;
                if (firstCategory.Pages.Count != secondCategory.Pages.Count)
                    return false;
                for (int pageInd = 0; pageInd < firstCategory.Pages.Count; pageInd++)
                {
                    Page firstPage = firstCategory.Pages[pageInd];
                    Page secondPage = secondCategory.Pages[pageInd];
                    if (firstPage.Name != secondPage.Name)
                        return false;
                    if (firstPage.Languages.Count != secondPage.Languages.Count)
                        return false;
                    for (int langInd = 0; langInd < firstPage.Languages.Count; langInd++)
                    {
                        Language firstLang = firstPage.Languages[langInd];
                        Language secondLang = secondPage.Languages[langInd];
                        if (firstLang.Name != secondLang.Name)
                            return false;
                        if (firstLang.Sections.Count != secondLang.Sections.Count)
                            return false;
                        for (int secInd = 0; secInd < firstLang.Sections.Count; secInd++)
                        {
                            Section firstSec = firstLang.Sections[secInd];
                            Section secondSec = secondLang.Sections[secInd];
                            if (firstSec.Name != secondSec.Name)
                                return false;
                            if (firstSec.Settings.Count != secondSec.Settings.Count)
                                return false;
                            for (int settInd = 0; settInd < firstSec.Settings.Count; settInd++)
                            {
                                Setting firstSett = firstSec.Settings[settInd];
                                Setting secondSett = secondSec.Settings[settInd];
                                if (firstSett.Name != secondSett.Name)
                                    return false;
                                object firstValue = firstSett.Value;
                                object secondValue = secondSett.Value;
                                // Two null values match and a single null does not. Otherwise
                                // values are compared as strings, so an int 3 and the string "3"
                                // count as equal.
                                if (!(firstValue == null && secondValue == null))
                                {
                                    if (firstValue == null || secondValue == null)
                                        return false;
                                    if (firstValue.ToString() != secondValue.ToString())
                                        return false;
                                }
                            }
                        }
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// "ContextSelected_Foo" matches, but "ContextSelected" without the underscore does not.
        /// StartsWith(string) here uses culture-sensitive comparison.
        /// </summary>
        public static bool IsContext(string name)
        {
            return name.StartsWith(STR_ContextSelected) || name.StartsWith(STR_ContextExcluded);
        }

        /// <summary>
        /// Returns true at the first context-named setting. Like the constructor, indexing the path
        /// creates any missing nodes from Pages down.
        /// </summary>
        public static bool HasContext(Settings settings, string category, string page, string language, string section)
        {
            ISettingNodeList<Setting> settings2 = settings.Categories[category].Pages[page].Languages[language].Sections[section].Settings;
            foreach (Setting setting in settings2)
            {
                if (IsContext(setting.Name))
                    return true;
            }
            return false;
        }
        #endregion

        #region Properties
        /// <summary>
        /// The constructor already sets the field, so the lazy creation only matters if the field
        /// is null.
        /// </summary>
        public Settings Context
        {
            get
            {
                if (_Context == null)
                    _Context = new Settings();
                return _Context;
            }
        }
        #endregion
    }
}
