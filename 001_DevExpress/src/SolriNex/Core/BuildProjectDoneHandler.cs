/*
 * Same four build strings as the begin callback, plus a success flag.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void BuildProjectDoneHandler(string project, string projectConfiguration, string platform, string solutionConfiguration, bool succeeded);
}
