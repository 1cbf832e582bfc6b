using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The camel-case filter: a mask of capitals and digits matches a name whose capitals and
    /// digits hold the mask's characters in order, each one once.
    /// </summary>
    public class CamelCaseFilterTests
    {
        public CamelCaseFilterTests()
        {
            // The host's loader sets up the services the filter reaches through the façade.
            SolriNex.SetupServiceManager(new ServiceManager());
        }

        [Fact]
        public void AMaskMatchesTheNamesWhoseCapitalsHoldIt()
        {
            CamelCaseFilter filter = new CamelCaseFilter("GSI");
            Assert.True(filter.Accept("GetSmartInfo"));
            Assert.False(filter.Accept("GetString"));
        }

        [Fact]
        public void TheMasksCharactersMustComeInOrderEachFromItsOwnCapital()
        {
            Assert.True(new CamelCaseFilter("GC").Accept("GetHashCode"));
            Assert.False(new CamelCaseFilter("HG").Accept("GetHashCode"));
            Assert.False(new CamelCaseFilter("GG").Accept("GetHashCode"));
            Assert.True(new CamelCaseFilter("GG").Accept("GetGlobal"));
            Assert.True(new CamelCaseFilter("V2").Accept("Vector2D"));
        }

        [Fact]
        public void AMaskWithLowerCaseLettersMatchesNothingUnlessCaseIsIgnored()
        {
            Assert.False(new CamelCaseFilter("gsi").IsValid);
            Assert.False(new CamelCaseFilter("gsi").Accept("GetSmartInfo"));
            Assert.False(new CamelCaseFilter("").Accept("GetSmartInfo"));
            Assert.True(new CamelCaseFilter("gsi", true).Accept("GetSmartInfo"));
        }

        [Fact]
        public void ANameWithoutCapitalsOrDigitsMatchesNoMask()
        {
            CamelCaseFilter filter = new CamelCaseFilter("G");
            Assert.False(filter.Accept("getsmartinfo"));
            Assert.False(filter.Accept(""));
            Assert.False(filter.Accept(null));
        }
    }
}
