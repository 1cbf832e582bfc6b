namespace DevExpress.ZenmeRix.VCProjectInfo
{
    /// <summary>
    /// Receives the C++ project engine's events once VCProjectManager.HookEvents is given it.
    /// </summary>
    public interface IVCProjectEngineEventsListener
    {
        void ReferenceAdded(VSLangProj.Reference reference);
        void ReferenceRemoved(VSLangProj.Reference reference);
        void ProjectItemAdded(EnvDTE.ProjectItem projectItem);
        void ProjectItemRemoved(EnvDTE.ProjectItem projectItem);
        void ProjectItemMoved(EnvDTE.ProjectItem projectItem);
        void ProjectItemRenamed(EnvDTE.ProjectItem projectItem, string oldName);
    }
}
