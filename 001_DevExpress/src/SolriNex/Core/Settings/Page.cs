/*
 * A page of settings: languages, then sections, then named values, plus named raw XML fragments.
 * Get loads a page in one of two ways. Given a reader, it parses that reader. Given no reader, and
 * only when SettingsManager.IsUpdating is false, it reads the settings file for (LastNodeName,
 * name) and then adds languages that exist only in the install base file. GetPageData parses a
 * flat stream and remembers the latest Language and Section names, so each Option attaches to
 * whichever were seen last. Store writes the same structure back, so saved files can be read by
 * GetPageData.
 */
namespace DevExpress.SolriNex.Core.Settings
{
    using System;
    using System.IO;
    using System.Xml;
    using System.ComponentModel;
    using System.Collections.Generic;
    using DevExpress.SolriNex.Diagnostics.Core;

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class Page : ISettingNode
    {
        #region Fields
        private string _Name;
        private ISettingNodeList<Language> _Languages;
        private List<UserXmlNode> _UserXmlData;
        #endregion

        #region Constructors
        public Page()
        {
        }

        public Page(string name)
        {
            _Name = name;
        }
        #endregion

        #region Private
        private string GetNameAttribute(XmlReader xmlReader)
        {
            return xmlReader.GetAttribute("Name");
        }

        /// <summary>
        /// Tracks only the current language and section, not the element nesting. An empty element
        /// at the reader's position yields a page with no contents.
        /// </summary>
        private Page GetPageData(XmlReader xmlReader, string name)
        {
            Page page = new Page(name);
            bool attributeSectionStarted = false;
            string pageName = null;
            string currentLanguage = null;
            string currentSection = null;
            if (xmlReader.IsEmptyElement)
                return page;
            while (xmlReader.Read())
            {
                if (!attributeSectionStarted)
                    attributeSectionStarted = xmlReader.NodeType == XmlNodeType.Comment && xmlReader.Value == "This is a ZenmeRix settings file";

                if (!attributeSectionStarted) 
                    break;

                if (xmlReader.NodeType != XmlNodeType.Element) 
                    continue;
                
                switch (xmlReader.Name)
                {
                    case "Page":
                        pageName = GetNameAttribute(xmlReader);
                        break;
                    case "Language":
                        currentLanguage = GetNameAttribute(xmlReader);
                        break;
                    case "Section":
                        currentSection = GetNameAttribute(xmlReader);
                        break;
                    case "Option":
                        string settingName = GetNameAttribute(xmlReader);
                        string settingValue = xmlReader.GetAttribute("Value");
                        // Values load as strings from the attribute. An Option seen before any
                        // Language or Section uses a null name, and the indexer then returns a
                        // node that is not attached, so the value is dropped.
                        page.Languages[currentLanguage].Sections[currentSection].Settings[settingName].Value = settingValue;
                        break;
                    case "UserXmlData":
                        ReadUserXmlData(page, xmlReader);
                        break;
                }
            }
            // A Name attribute on the Page element replaces the name that was passed in, and with
            // several Page elements the last one wins.
            if (!string.IsNullOrEmpty(pageName))
                page.Name = pageName;
            return page;
        }

        /// <summary>
        /// Builds an element named by the Name attribute and fills it with the subtree's inner XML.
        /// Any failure, such as a missing or invalid name, is logged and the fragment is left out.
        /// </summary>
        private void ReadUserXmlData(Page page, XmlReader xmlReader)
        {
            if (xmlReader == null)
                return;
            try
            {
                string userXmlName = GetNameAttribute(xmlReader);
                XmlDocument xmlDoc = new XmlDocument();
                XmlNode userXmlData = xmlDoc.CreateNode(XmlNodeType.Element, userXmlName, null);
                XmlReader subTree = xmlReader.ReadSubtree();
                if (subTree != null)
                {
                    subTree.MoveToContent();
                    userXmlData.InnerXml = subTree.ReadInnerXml();
                }
                UserXmlNode node = new UserXmlNode(userXmlName, userXmlData);
                page.UserXmlData.Add(node);
            }
            catch (Exception ex)
            {
                Log.SendException("Exception has been thrown while reading user xml data.", ex);
            }
        }

        private void StoreUserXmlData(XmlTextWriter writer)
        {
            if (writer == null)
                return;
            foreach (UserXmlNode item in UserXmlData)
            {
                writer.WriteStartElement("UserXmlData");
                writer.WriteAttributeString("Name", item.Name);
                // WriteContentTo writes only the children, matching the ReadInnerXml used when
                // loading.
                item.Data.WriteContentTo(writer);
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Adds whole Language objects from the base file only when the page has no language of
        /// that name. For example, a user file with language A and a base file with A and B keeps
        /// the user's A and adds the base's B. Existing languages are not merged section by
        /// section.
        /// </summary>
        private void LoadMissingLanguagesFromBase(string category, string pageName, Page page)
        {
            if (category == null || pageName == null || page == null)
                return;
            string filePath = SettingsManager.GetSettingsInstallBaseReadPath(category, pageName);
            if (string.IsNullOrEmpty(filePath))
                return;
            if (!File.Exists(filePath))
                return;
            // The using block below disposes this reader once the base page is parsed.
            XmlReader xmlReader = SettingsManager.GetXmlReader(filePath);
            if (xmlReader == null)
                return;
            Page newPage;
            using (xmlReader)
            {
                newPage = GetPageData(xmlReader, pageName);
            }
            // Stops if the base file has no languages. Each base language is then checked by name.
            if (newPage.Languages.Count == 0)
                return;
            foreach (Language language in newPage.Languages)
            {
                if (!HasLanguage(page, language.Name))
                    page.Languages.Add(language);
            }
        }

        private bool HasLanguage(Page page, string name)
        {
            foreach (Language language in page.Languages)
            {
                if (language.Name == name)
                    return true;
            }
            return false;
        }
        #endregion

        #region Public
        public ISettingNodeList<Language> Languages
        {
            get
            {
                if (_Languages == null)
                {
                    _Languages = new ISettingNodeList<Language>();
                }
                return _Languages;
            }
        }

        internal List<UserXmlNode> UserXmlData
        {
            get
            {
                if (_UserXmlData == null)
                    _UserXmlData = new List<UserXmlNode>();
                return _UserXmlData;
            }
        }
        #endregion

        #region ISerializable Members
        /// <summary>
        /// Writes the languages first and then the user XML fragments, all inside one Page element.
        /// </summary>
        public void Store(XmlTextWriter writer)
        {
            writer.WriteStartElement("Page");
            writer.WriteAttributeString("Name", _Name);
            foreach (Language language in Languages)
            {
                language.Store(writer);
            }
            StoreUserXmlData(writer);
            writer.WriteEndElement();
        }

        /// <summary>
        /// The catch block swallows every error. If parsing throws, the empty Page(name) is
        /// returned. If only the base merge throws, the loaded page is returned with whatever
        /// languages were merged so far.
        /// </summary>
        public ISettingNode Get(XmlTextReader reader, string name)
        {
            Page page = new Page(name);
            try
            {
                if (reader != null)
                    page = GetPageData(reader, name);
                else
                {
                    // While settings are being updated, no file is read and an empty page is
                    // returned.
                    if (SettingsManager.IsUpdating)
                        return page;
                    // LastNodeName holds the name from the most recent ISettingNodeList lookup and
                    // is used here as the category.
                    if (!SettingsManager.SettingsFileExistForReading(SettingsManager.LastNodeName, name))
                        return page;
                    string category = SettingsManager.LastNodeName;
                    using (XmlReader xmlReader = SettingsManager.GetXmlReader(category, name))
                    {
                        page = GetPageData(xmlReader, name);
                    }
                    LoadMissingLanguagesFromBase(category, name, page);
                }
            }
            catch
            {
            }
            return page;
        }

        public string Name
        {
            get 
            { 
                return _Name; 
            }
            set
            {
                _Name = value;
            }
        }
        #endregion
    }
}
