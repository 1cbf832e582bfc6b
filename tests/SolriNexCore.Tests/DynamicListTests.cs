using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// A dynamic list's longest entry name, which the longest-first search reads, follows every
    /// change of its entries.
    /// </summary>
    public class DynamicListTests
    {
        [Fact]
        public void TheLongestEntryFollowsAnEntrySetByNameAndAClear()
        {
            DynamicList list = new DynamicList();
            list.Add("ab", "x");
            Assert.Equal(2, list.LongestEntry);
            list["abcdef"] = new DynamicEntry("abcdef", "y");
            Assert.Equal(6, list.LongestEntry);
            list.Clear();
            Assert.Equal(0, list.LongestEntry);
        }
    }
}
