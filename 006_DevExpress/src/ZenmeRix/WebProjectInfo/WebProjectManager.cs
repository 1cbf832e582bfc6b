namespace DevExpress.ZenmeRix.WebProjectInfo
{
    /// <summary>
    /// Base of the host-version web project manager that VSCore.Manager loads by name.
    /// </summary>
    public abstract class WebProjectManager
    {
        /// <summary>The web site information of a project (its assembly references); null for other projects.</summary>
        public abstract WebProjectInfo CreateProjectInfo(EnvDTE.Project project);
        /// <summary>Whether the project is a web site.</summary>
        public abstract bool IsWebProject(EnvDTE.Project project);
        /// <summary>Sends the web site's reference events (a reference added or removed) to the listener.</summary>
        public abstract void HookEvents(EnvDTE.Project project, IWebSiteProjectEngineEventsListener listener);
        /// <summary>Stops sending the web site's reference events.</summary>
        public abstract void UnhookEvents(EnvDTE.Project project);
    }

    /// <summary>
    /// What hears a web site's reference events.
    /// </summary>
    public interface IWebSiteProjectEngineEventsListener
    {
        void ReferenceAdded(WebSiteReferenceInfo reference);
        void ReferenceRemoved(WebSiteReferenceInfo reference);
    }
}
