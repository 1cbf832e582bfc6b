/*
 * Callback that passes the project, project configuration, platform and solution configuration as
 * strings.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void BuildProjectBeginHandler(string project, string projectConfiguration, string platform, string solutionConfiguration);
}
