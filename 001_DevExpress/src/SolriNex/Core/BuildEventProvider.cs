/*
 * Build callback that receives the DTE build scope and build action enumerations.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void BuildEventHandler(EnvDTE.vsBuildScope scope,
                                           EnvDTE.vsBuildAction action);
}
