/*
 * Internal contract to read and write an object as XML, given a version string.
 */
using System.Xml;

namespace DevExpress.SolriNex.Core
{
    internal interface IXmlStorable
    {
        void ReadFromXml(string version, System.Xml.XmlReader reader);
        void WriteToXml(string version, System.Xml.XmlWriter writer);
    }
}
