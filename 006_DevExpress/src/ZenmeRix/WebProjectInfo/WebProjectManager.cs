namespace DevExpress.ZenmeRix.WebProjectInfo
{
    /// <summary>
    /// Base of the host-version web project manager that VSCore.Manager loads by name.
    /// </summary>
    public abstract class WebProjectManager
    {
        /// <summary>The web site information of a project (its assembly references); null for other projects.</summary>
        public abstract WebProjectInfo CreateProjectInfo(EnvDTE.Project project);
    }
}
