using System.Xml;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// A settings page of no category (the root one, as new DecoupledStorage(page) makes it)
    /// written and read through its XML storage.
    /// </summary>
    [Collection("settings folder")]
    public class XmlFileStorageObjectTests : SettingsFolderTests
    {
        public XmlFileStorageObjectTests()
        {
            // The host's loader sets up the services the storage reaches through the façade.
            SolriNex.SetupServiceManager(new ServiceManager());
        }

        [Fact]
        public void APageOfNoCategoryReadsBackItsXmlNodeAndListsItsSectionsAndKeys()
        {
            XmlDocument document = new XmlDocument();
            document.LoadXml("<Layout Width=\"300\" />");
            using (DecoupledStorage storage = new DecoupledStorage("RootPage"))
            {
                storage.WriteXmlNode("Layout", document.DocumentElement);
                storage.WriteString("Editor", "Font", "Consolas");
                XmlNode node = storage.ReadXmlNode("Layout");
                Assert.NotNull(node);
                Assert.Equal("300", node.Attributes["Width"].Value);
                Assert.Equal(new string[] { "Editor" }, storage.GetSections());
                Assert.Equal(new string[] { "Font" }, storage.GetKeys("Editor"));

                storage.Clear();
                Assert.Empty(storage.GetSections());
                Assert.Equal("none", storage.ReadString("Editor", "Font", "none"));
            }
        }
    }
}
