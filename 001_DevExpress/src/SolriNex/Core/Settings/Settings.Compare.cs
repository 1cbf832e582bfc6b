namespace DevExpress.SolriNex.Core.Settings
{
    using System.Collections.Generic;

    /// <summary>
    /// A copy of the tree to compare another with regardless of order (ContextNode.AreEqual).
    /// </summary>
    public partial class Settings
    {
        /// <summary>
        /// A copy of the nodes now in the tree (no page is read from its file for it); the values
        /// of the settings are shared.
        /// </summary>
        public Settings Clone()
        {
            Settings result = new Settings();
            foreach (Category category in Categories)
            {
                Category categoryCopy = new Category(category.Name);
                result.Categories.Add(categoryCopy);
                foreach (Page page in category.Pages)
                {
                    Page pageCopy = new Page(page.Name);
                    categoryCopy.Pages.Add(pageCopy);
                    foreach (Language language in page.Languages)
                    {
                        Language languageCopy = new Language(language.Name);
                        pageCopy.Languages.Add(languageCopy);
                        foreach (Section section in language.Sections)
                        {
                            Section sectionCopy = new Section(section.Name);
                            languageCopy.Sections.Add(sectionCopy);
                            foreach (Setting setting in section.Settings)
                                sectionCopy.Settings.Add(new Setting(setting.Name, setting.Value));
                        }
                    }
                }
            }
            result.Modified = Modified;
            return result;
        }

        /// <summary>
        /// Puts the nodes of every level in the order of their names.
        /// </summary>
        public void Sort()
        {
            Categories.Sort(new ISettingNodeComparer<Category>());
            foreach (Category category in Categories)
            {
                category.Pages.Sort(new ISettingNodeComparer<Page>());
                foreach (Page page in category.Pages)
                {
                    page.Languages.Sort(new ISettingNodeComparer<Language>());
                    foreach (Language language in page.Languages)
                    {
                        language.Sections.Sort(new ISettingNodeComparer<Section>());
                        foreach (Section section in language.Sections)
                            section.Settings.Sort(new ISettingNodeComparer<Setting>());
                    }
                }
            }
        }
    }
}
