using EnvDTE;

namespace DevExpress.ZenmeRix.WebProjectInfo
{
    /// <summary>
    /// A web site project as the host's web project manager describes it: the assemblies it references.
    /// </summary>
    public class WebProjectInfo
    {
        readonly WebSiteReferenceInfo[] _References;

        public WebProjectInfo(WebSiteReferenceInfo[] references)
        {
            _References = references ?? new WebSiteReferenceInfo[0];
        }

        public WebSiteReferenceInfo[] GetAssemblyReferences()
        {
            return (WebSiteReferenceInfo[])_References.Clone();
        }
    }

    /// <summary>
    /// An assembly reference of a web site: its name, the file it points at (empty for one found by its strong
    /// name), its strong name (null when it has none), and the project of the solution it comes from, if any.
    /// </summary>
    public class WebSiteReferenceInfo
    {
        public WebSiteReferenceInfo(Project project, string name, string fullPath, string strongName, Project referencedProject)
        {
            Project = project;
            Name = name;
            FullPath = fullPath;
            StrongName = strongName;
            ReferencedProject = referencedProject;
        }

        public Project Project { get; private set; }
        public string Name { get; private set; }
        public string FullPath { get; private set; }
        public string StrongName { get; private set; }
        public Project ReferencedProject { get; private set; }
    }
}
