using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.Testing;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// Sorting a test report: a runner keeps the items it reports to and updates them later.
    /// </summary>
    public class TestReportItemCollectionTests
    {
        [Fact]
        public void SortingKeepsTheItemsThatARunnerStillUpdates()
        {
            TestReportItem beta = new TestReportItem("Beta");
            TestReportItem alpha = new TestReportItem("Alpha");
            TestReportItemCollection report = new TestReportItemCollection();
            report.Add(beta);
            report.Add(alpha);

            report.SortByName();
            Assert.Same(alpha, report[0]);
            Assert.Same(beta, report[1]);

            beta.Status = TestState.Failed;
            report.SortByFailed();
            Assert.Same(beta, report[0]);
            Assert.Same(alpha, report[1]);
        }
    }
}
