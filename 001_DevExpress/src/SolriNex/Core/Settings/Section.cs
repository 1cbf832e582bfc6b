/*
 * A section node in the settings tree that holds named settings. Store writes a Section element
 * with a Name attribute and one Option element per setting, in list order. Get is the factory the
 * indexer uses, and it returns an empty section with the given name. The Settings list is created
 * on first access.
 */
namespace DevExpress.SolriNex.Core.Settings
{
    using System.Xml;
    using System.ComponentModel;

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class Section : ISettingNode
    {
        #region Fields
        private string _Name;
        private ISettingNodeList<Setting> _Settings;
        #endregion

        public Section()
        {
        }

        public Section(string name)
        {
            _Name = name;
        }

        #region Properties
        public ISettingNodeList<Setting> Settings
        {
            get
            {
                if (_Settings == null)
                    _Settings = new ISettingNodeList<Setting>();
                return _Settings;
            }
        }
        #endregion

        #region ISerializable Members
        /// <summary>
        /// An empty section still writes its element, with no Option children.
        /// </summary>
        public void Store(XmlTextWriter writer)
        {
            writer.WriteStartElement("Section");
            writer.WriteAttributeString("Name", _Name);
            foreach (Setting setting in Settings)
            {
                setting.Store(writer);
            }
            writer.WriteEndElement();
        }

        public ISettingNode Get(XmlTextReader reader, string name)
        {
            return new Section(name); 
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
