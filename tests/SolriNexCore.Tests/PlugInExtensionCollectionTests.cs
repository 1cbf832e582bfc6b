using System.IO;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// A category's extensions: lookups by name and by language return what they find without
    /// taking the extensions from the category that stores their settings.
    /// </summary>
    public class PlugInExtensionCollectionTests
    {
        private class NamedExtension : PlugInExtension
        {
            public NamedExtension(string name)
            {
                _Name = name;
            }
        }

        [Fact]
        public void FoundExtensionsStayInTheirCategory()
        {
            PlugInExtensionCollection category = new PlugInExtensionCollection("CodeIssue");
            NamedExtension extension = new NamedExtension("Foo");
            category.Add(extension);

            PlugInExtensionCollection byName = category.Find("Foo");
            PlugInExtensionCollection byLanguage = category.ByLanguage("CSharp");

            Assert.Same(extension, byName[0]);
            Assert.Same(extension, byLanguage[0]);
            Assert.Equal(Path.Combine("CodeIssue", "Foo"), extension.FullName);
        }
    }
}
