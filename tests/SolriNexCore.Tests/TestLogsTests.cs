using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The logs of a test provider's tests: each run's writes go to the log of the test running.
    /// </summary>
    public class TestLogsTests
    {
        [Fact]
        public void SwitchingBackToAnEarlierLogWritesToThatLog()
        {
            TestLogs logs = new TestLogs();
            logs.ActiveLogName = "First";
            logs.Write("one");
            logs.ActiveLogName = "Second";
            logs.Write("two");

            logs.ActiveLogName = "First";
            logs.Write(" again");

            Assert.Equal("First", logs.ActiveLogName);
            Assert.Equal("one again", logs["First"]);
            Assert.Equal("two", logs["Second"]);
        }
    }
}
