/*
 * A top-level node of the settings tree that holds pages. Store has two modes. Without a writer,
 * it makes sure the category folder exists and writes each page to a file of its own, each file
 * starting with the marker comment. With a writer, it writes every page into that one stream. Get
 * is the factory that ISettingNodeList's indexer calls, and it returns a new empty category with
 * the requested name.
 */
namespace DevExpress.SolriNex.Core.Settings
{
    using System.IO;
    using System.Xml;
    using System.Security.Permissions;
    using System.ComponentModel;

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class Category : ISettingNode
    {
        #region Fields
        private string _Name;
        private ISettingNodeList<Page> _Pages;
        #endregion

        public Category()
        {
        }

        public Category(string name)
        {
            _Name = name;
        }

        #region Private
        /// <summary>
        /// The read/write Demand on the folder runs before any directory call. If it fails, a
        /// SecurityException is thrown and nothing is created. The folder name comes from
        /// Settings.GetCategoryName(Name).
        /// </summary>
        private void CreateCategoryDirectoryIfNeeded()
        {
            const FileIOPermissionAccess writeAndRead = FileIOPermissionAccess.Write | FileIOPermissionAccess.Read;
            string shortCategoryName = Settings.GetCategoryName(Name);
            string categoryPath = Path.Combine(SettingsManager.SettingsPath, shortCategoryName);

            new FileIOPermission(writeAndRead, categoryPath).Demand();
            if (!Directory.Exists(categoryPath))
                Directory.CreateDirectory(categoryPath);
        }
        #endregion

        #region Public
        public ISettingNodeList<Page> Pages
        {
            get
            {
                if (_Pages == null)
                {
                    _Pages = new ISettingNodeList<Page>();
                }
                return _Pages;
            }
        }
        #endregion


        #region ISerializable Members
        /// <summary>
        /// A null writer selects per-page files. Each container is disposed right after its page is
        /// written, so one file is finished before the next is opened.
        /// </summary>
        public void Store(XmlTextWriter writer)
        {
            if (writer == null)
            {
                CreateCategoryDirectoryIfNeeded();
                foreach (Page item in Pages)
                {
                    using (XmlTextWriterContainer container = SettingsManager.GetXmlWriterContainer(Name, item.Name))
                    {
                        // Page.GetPageData stops at the first node it reads unless that node is a
                        // comment with exactly this text, so the text must match on both sides.
                        container.Writer.WriteComment("This is a ZenmeRix settings file");
                        item.Store(container.Writer);
                    }
                }
            }           
            else
            {
                foreach (Page item in Pages)
                {
                    writer.WriteComment("This is a ZenmeRix settings file");
                    item.Store(writer);
                }
            }
        }

        /// <summary>
        /// The reader is ignored. A category is only created by name, and its pages load separately
        /// through the Pages indexer.
        /// </summary>
        public ISettingNode Get(XmlTextReader reader, string name)
        {
            return new Category(name);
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
