/*
 * Holds the DTE automation object for subclasses. DTE is null before Initialize and again after
 * ShutDown.
 */
using EnvDTE;
using DevExpress.SolriNex.Interop;
using DevExpress.SolriNex.VSCore;

namespace DevExpress.ZenmeRix.Projects
{
    public abstract class ProjectManager
    {
        private DTE _DTE;
        protected DTE DTE 
        {
            get { return _DTE; }
        }

        protected internal virtual void Initialize(DTE dte)
        {
            _DTE = dte;
        }
        protected internal virtual void ShutDown()
        {
            _DTE = null;
        }
    }
}
