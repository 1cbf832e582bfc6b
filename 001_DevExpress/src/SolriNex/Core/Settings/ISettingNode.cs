namespace DevExpress.SolriNex.Core.Settings
{
    using System.Xml;

    /// <summary>
    /// A node of the settings tree (Category, Page, Language, Section, Setting): it writes itself
    /// as XML and makes a node of its kind by name (Page loads its file when no reader is given).
    /// </summary>
    public interface ISettingNode
    {
        void Store(XmlTextWriter writer);
        ISettingNode Get(XmlTextReader reader, string name);
        string Name { get; set; }
    }
}
