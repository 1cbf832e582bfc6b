using EnvDTE;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Implemented by plugins that wish to 
    /// obtain a reference to the _DTE object.
    /// </summary>
    public interface INewPlugInLauncher
    {
        /// <summary>
        /// The argument is typed as object, so callers must cast it to the automation type they
        /// expect.
        /// </summary>
        void Launch(object automationObject);
    }
}
