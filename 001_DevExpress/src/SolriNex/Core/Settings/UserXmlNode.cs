/*
 * Pairs a fragment name with an XML element whose children are the fragment's content; both are
 * set once in the constructor.
 */
using System.Xml;

namespace DevExpress.SolriNex.Core.Settings
{
    class UserXmlNode
    {
        private string _Name;
        private XmlNode _Data;

        public UserXmlNode(string name, XmlNode data)
        {
            _Name = name;
            _Data = data;
        }

        public string Name
        {
            get { return _Name; }
        }

        public XmlNode Data
        {
            get { return _Data; }
        }
    } 
}
