using System;
using DevExpress.SolriNex.Core.Testing;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The text a unit test runner prints for a failed result.
    /// </summary>
    public class TestResultTests
    {
        [Fact]
        public void AFailedResultWithoutATestNamePrintsItsParameters()
        {
            TestResult result = new TestResult(TestStatus.Failed, "boom");
            result.SetParameters(new object[] { 1, "a" });

            Assert.Equal("(1, a) has failed:\r\n  boom\r\n" + Environment.NewLine, result.GetOutputMessage(string.Empty));
        }
    }
}
