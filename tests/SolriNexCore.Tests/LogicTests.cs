using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The bit helpers: the sign bit of a short is a bit like any other.
    /// </summary>
    public class LogicTests
    {
        [Fact]
        public void TheTopBitOfANegativeShortTestsAsSet()
        {
            Assert.True(Logic.TestBit(unchecked((short)0x8000), 15));
            Assert.True(Logic.TestBit((short)-1, 15));
            Assert.False(Logic.TestBit((short)0x7FFF, 15));
        }
    }
}
