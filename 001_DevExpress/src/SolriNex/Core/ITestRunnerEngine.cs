/*
 * Runs a named test through a provider, returning success plus GC memory and a log, and lists all
 * tests.
 */
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core.Testing;

namespace DevExpress.SolriNex.Core
{
    public interface ITestRunnerEngine
    {
        bool StartRunner(string provider, string test, out long memoryGC, out string log);
        TestReportItemCollection GetAllTests();
    }
}
