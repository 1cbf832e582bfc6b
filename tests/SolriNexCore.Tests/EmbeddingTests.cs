/*
 * Sets up the service manager, builds a region embedding with FormatStyle.None and VisibleOnMenu
 * set to false, and checks that Clone copies both settings.
 */
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    public class EmbeddingTests
    {
        public EmbeddingTests()
        {
            // The host's loader sets up the services the class reaches through the façade.
            SolriNex.SetupServiceManager(new ServiceManager());
        }

        [Fact]
        public void ACloneKeepsItsFormatStyleAndMenuVisibility()
        {
            Embedding embedding = new Embedding("Region");
            embedding.Top = new string[] { "#region" };
            embedding.Bottom = new string[] { "#endregion" };
            embedding.FormatStyle = FormatStyle.None;
            embedding.VisibleOnMenu = false;
            Embedding copy = embedding.Clone();
            Assert.Equal(FormatStyle.None, copy.FormatStyle);
            Assert.False(copy.VisibleOnMenu);
        }
    }
}
