using DevExpress.ZenmeRix.Adornments;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// A decorator's adornment set, combined into the set of all decorators of a document.
    /// </summary>
    public class AdornmentSetTests
    {
        private class Mark : AdornmentBase
        {
        }

        [Fact]
        public void AHolderWithoutAListLeavesTheOtherHoldersAdornmentsCombined()
        {
            Mark mark = new Mark();
            AdornmentSet decorator = new AdornmentSet();
            decorator.Add("CR_Editor", null);
            decorator.Add("CR_Outlining", new AdornmentList { mark });

            AdornmentSet all = new AdornmentSet();
            all.CombineWith(decorator);

            Assert.Equal(new AdornmentBase[] { mark }, all["CR_Outlining"]);
        }
    }
}
