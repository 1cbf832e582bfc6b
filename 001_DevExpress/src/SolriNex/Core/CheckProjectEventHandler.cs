/*
 * Receives a DTE project and answers through the ref isSupported flag.
 */
using VSLangProj;

namespace DevExpress.SolriNex.Core
{
    public delegate void CheckProjectEventHandler(EnvDTE.Project project, ref bool isSupported);
}
