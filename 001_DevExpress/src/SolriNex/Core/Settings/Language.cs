/*
 * A language node in the settings tree that holds sections. Store writes a Language element with a
 * Name attribute and then each section's own output in list order. Get is the factory the indexer
 * uses, and it returns an empty language with the given name.
 */
namespace DevExpress.SolriNex.Core.Settings
{
    using System.Xml;
    using System.ComponentModel;

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class Language : ISettingNode
    {
        #region Fields
        private string _Name;
        private ISettingNodeList<Section> _Sections;
        #endregion

        public Language()
        {
        }

        public Language(string name)
        {
            _Name = name;
        }

        #region Public
        public ISettingNodeList<Section> Sections
        {
            get
            {
                if (_Sections == null)
                {
                    _Sections = new ISettingNodeList<Section>();
                }
                return _Sections;
            }
        }
        #endregion

        #region ISerializable Members
        /// <summary>
        /// An empty language still writes its element, just with no children.
        /// </summary>
        public void Store(XmlTextWriter writer)
        {
            writer.WriteStartElement("Language");
            writer.WriteAttributeString("Name", _Name);
            foreach (Section section in Sections)
                section.Store(writer);
            writer.WriteEndElement();
        }

        /// <summary>
        /// The reader is ignored. Sections fill in later through indexers or through the page
        /// parser.
        /// </summary>
        public ISettingNode Get(XmlTextReader reader, string name)
        {
            return new Language(name);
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
