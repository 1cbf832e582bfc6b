/*
 * Keeps a table of Project wrappers for the projects of the open solution. Each entry is keyed by
 * a string built from the EnvDTE project's kind and file name. Solution and project events from
 * EventNexus keep the table current: InitializeService subscribes and fills it through
 * RefreshProjects, solution closing empties it, and add, remove and rename events update single
 * entries. A stored wrapper is hooked to the web site events listener when it is added and
 * unhooked before it is disposed. GetProject, Active, StartupProject and the indexer map an EnvDTE
 * project to its key and read the table, giving null when no entry exists.
 */
using Microsoft.VisualStudio.TextManager.Interop;
using EnvDTE;
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;
using VSLangProj;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.ZenmeRix.Interop;
using EnvDTE80;

namespace DevExpress.SolriNex.Core
{
    public class ProjectServices : Service, IEnumerable
    {
        /// <summary>
        /// Maps key strings from GetProjectKey to Project wrappers. It is reached through the
        /// Projects property, which creates it on first use, so it may be null after
        /// FinalizeService without breaking later reads.
        /// </summary>
        private Hashtable _Projects;
        /// <summary>
        /// Created in InitializeService. It must exist before any project is added or cleared,
        /// because AddProject, RemoveProject and ClearProjects all call into it.
        /// </summary>
        private WebSiteEventsListener _WebSiteEvents;
        internal ProjectServices()
        {

        }

        protected internal override void InitializeService(InitializeCause cause)
        {
            // Subscriptions come before the first fill. The listener must be created before
            // RefreshProjects, because each project added there is hooked to it.
            EventNexus.BeforeSolutionClosing += new DefaultHandler(ehBeforeSolutionClosing);
            EventNexus.SolutionOpened += new DefaultHandler(ehSolutionOpened);
            EventNexus.ProjectAdded += new ProjectHandler(ehProjectAdded);
            EventNexus.ProjectRemoved += new ProjectHandler(ehProjectRemoved);
            EventNexus.ProjectRenamed += new ProjectRenamedHandler(ehProjectRenamed);
            _WebSiteEvents = new WebSiteEventsListener();
            RefreshProjects();
        }

        protected internal override void FinalizeService(FinalizeCause cause)
        {
            // Removing a newly built delegate works because delegates compare equal when they
            // share target and method. These lines therefore undo the subscriptions made in
            // InitializeService.
            EventNexus.BeforeSolutionClosing -= new DefaultHandler(ehBeforeSolutionClosing);
            EventNexus.SolutionOpened -= new DefaultHandler(ehSolutionOpened);
            EventNexus.ProjectAdded -= new ProjectHandler(ehProjectAdded);
            EventNexus.ProjectRemoved -= new ProjectHandler(ehProjectRemoved);
            EventNexus.ProjectRenamed -= new ProjectRenamedHandler(ehProjectRenamed);
            // Clearing must come before _WebSiteEvents is set to null, because ClearProjects
            // unhooks each project through the listener.
            ClearProjects();
            _WebSiteEvents = null;
            _Projects = null;
        }
        protected internal override string Name
        {
            get
            {
                return "Projects";
            }
        }
        private void ehBeforeSolutionClosing()
        {
            Log.SendMsg("Before solution closing");
            // Emptying the table here also unhooks and disposes every wrapper, so none of them
            // outlive the solution.
            ClearProjects();
        }
        private void ehSolutionOpened()
        {
            // Rebuilds the table from scratch. RefreshProjects clears it first, so a repeated open
            // does not leave stale entries.
            RefreshProjects();
        }
        private void ehProjectAdded(EnvDTE.Project project)
        {
            AddProject(project);
        }
        private void ehProjectRemoved(EnvDTE.Project project)
        {
            RemoveProject(project);
        }
        private void ehProjectRenamed(EnvDTE.Project project, string oldName)
        {
            RenameProject(project, oldName);
        }
        /// <summary>
        /// Stores a wrapper for an EnvDTE project unless the project fails IsValidProject or its
        /// key is already present, so a repeated add event is ignored. A null argument throws here
        /// instead of being filtered out by IsValidProject.
        /// </summary>
        private void AddProject(EnvDTE.Project project)
        {

            if (project == null)
                throw new ArgumentNullException("project");
            if (!IsValidProject(project))
                return;
            string realKey = GetProjectKey(project);            
            if (!Projects.ContainsKey(realKey))
            {
                // Project.NewProject can return null. In that case a warning is logged and nothing
                // is stored or hooked.
                Project newProject = Project.NewProject(project);
                if (newProject == null)
                {
                    Log.SendWarning("Could not add project, Type: {0}, File name: {1}", Project.ProjectKindToProjectType(project.Kind), project.FileName);
                    return;
                }
                // The wrapper is hooked before it enters the table; removal reverses this by
                // unhooking before Dispose.
                HookWebSiteEvents(newProject);
                Projects.Add(realKey, newProject);
                Log.SendMsg("Project added: {0}, \"{1}\"", newProject.Type, newProject.FileName);
            }
        }
        /// <summary>
        /// Unhooks and disposes each stored wrapper, then empties the table. Any exception is
        /// logged and not rethrown, so callers such as the solution-closing handler and
        /// RefreshProjects carry on.
        /// </summary>
        private void ClearProjects()
        {
            try
            {
                foreach (DictionaryEntry entry in Projects)
                {
                    Project project = entry.Value as Project;
                    if (project != null)
                    {
                        Log.SendMsg("Project removed: {0}, \"{1}\"", project.Type, project.FileName);
                        UnhookWebSiteEvents(project);
                        project.Dispose();
                    }
                }
                Projects.Clear();
            }
            catch (Exception ex)
            {
                Log.SendException(ex);
            }
        }
        private string GetProjectKey(EnvDTE.Project project)
        {
            return GetProjectKey(project.Kind, project.FileName);
        }
        /// <summary>
        /// Builds a key from the project's current kind and a name the caller supplies.
        /// RenameProject uses it to rebuild the key that an entry was stored under before the
        /// rename.
        /// </summary>
        private string GetProjectKey(EnvDTE.Project project, string name)
        {
            return GetProjectKey(project.Kind, name);
        }
        /// <summary>
        /// Joins kind and file name with " - ". For example, kind K and file name
        /// C:\Work\App.csproj give "K - C:\Work\App.csproj". The same file name under two different
        /// kinds therefore yields two distinct keys.
        /// </summary>
        private string GetProjectKey(string projectKind, string name)
        {
            return string.Format("{0} - {1}", projectKind, name);
        }
        /// <summary>
        /// Returns false for null, for the one excluded project kind, for a null file name, or when
        /// reading from the project throws. Any caught exception is logged.
        /// </summary>
        private bool IsValidProject(EnvDTE.Project project)
        {
            if (project == null)
                return false;
            try
            {
                // Projects of this kind are never tracked.
                if (project.Kind == "{67294A52-A4F0-11D2-AA88-00C04F688DDE}")
                    return false;
                string ignored = project.FileName; // This will throw for files on disk that were erased.
                if (ignored == null)
                    return false;
                return true;
            }
            catch (Exception ex)
            {
                Log.SendException("Problem getting information from EnvDTE.Project.", ex);
                return false;
            }
        }
        /// <summary>
        /// Unknown keys are ignored. Like ClearProjects, this path unhooks web site
        /// events before disposing.
        /// </summary>
        private void RemoveProject(EnvDTE.Project project)
        {
            // Hashtable returns null for a missing key, so a project that was never added, or was
            // filtered out, reaches the early return.
            string key = GetProjectKey(project);
            Project dxProject = Projects[key] as Project;
            if (dxProject == null)
                return;
            Log.SendMsg("Project removed: {0}, \"{1}\"", dxProject.Type, dxProject.FileName);
            // The entry leaves the table before disposal, so later lookups cannot find the
            // disposed wrapper.
            Projects.Remove(key);
            UnhookWebSiteEvents(dxProject);
            dxProject.Dispose();
        }
        /// <summary>
        /// Moves an entry from the key built with oldName to the key built from the project's
        /// current file name. The wrapper object itself is kept, not recreated. The old key matches
        /// only if oldName equals the file name that was used when the entry was added.
        /// </summary>
        private void RenameProject(EnvDTE.Project project, string oldName)
        {
            if (project == null)
                throw new ArgumentNullException("project");
            if (oldName == null)
                throw new ArgumentNullException("oldName");
            string oldKey = GetProjectKey(project, oldName);
            string newKey = GetProjectKey(project);
            Project dxProject = Projects[oldKey] as Project;
            if (dxProject == null)
                return;
            Log.SendMsg("Project renamed from \"{0}\" to \"{1}\"", oldName, dxProject.FileName);
            Projects.Remove(oldKey);
            // Hashtable.Add throws ArgumentException if the new key is already present.
            Projects.Add(newKey, dxProject);
        }
        /// <summary>
        /// Rebuilds the table from the solution's projects. It clears first, and stops with an
        /// empty table when no solution is open or EnvDTEUtils returns null. Each project goes
        /// through AddProject, so invalid or duplicate ones are skipped.
        /// </summary>
        private void RefreshProjects()
        {
            ClearProjects();
            EnvDTE.Solution solution = SolriNex.ApplicationObject.Solution;
            if (solution == null || !solution.IsOpen)
                return;
            ArrayList envdteProjects = EnvDTEUtils.GetProjects(solution);
            if (envdteProjects == null)
                return;
            int count = envdteProjects.Count;
            for (int i = 0; i < count; i++)
            {
                EnvDTE.Project envdteProject = envdteProjects[i] as EnvDTE.Project;
                if (envdteProject != null)
                    AddProject(envdteProject);
            }
        }
        private void HookWebSiteEvents(Project project)
        {
            _WebSiteEvents.HookWebSiteEvents(project);
        }
        private void UnhookWebSiteEvents(Project project)
        {
            _WebSiteEvents.UnhookWebSiteEvents(project);
        }
        private Hashtable Projects
        {
            get
            {
                if (_Projects == null)
                    _Projects = new Hashtable();
                return _Projects;
            }
        }
        /// <summary>
        /// Returns only a wrapper that is already tracked; it never creates one. A null, invalid or
        /// unknown project gives null.
        /// </summary>
        internal Project GetProject(EnvDTE.Project project)
        {
            if (project == null)
                return null;
            if (!IsValidProject(project))
                return null;
            return Projects[GetProjectKey(project)] as Project;
        }
        
        /// <summary>
        /// The as-cast gives null when the project's automation object is not a VSProject.
        /// </summary>
        internal VSProject GetVSProject(EnvDTE.Project project)
        {            
            if (project == null)
                throw new ArgumentNullException("project");            
            return project.Object as VSProject;
        }

        /// <summary>
        /// A lazy iterator over the stored wrappers. Nothing is yielded when Count, the solution's
        /// project count, is zero. Otherwise every table value is yielded in Hashtable order, which
        /// is not solution order.
        /// </summary>
        internal IEnumerable<Project> GetAllProjects()
        {
            if (Count == 0)
                yield break;
            foreach (Project project in this)
                yield return project;
        }

        public Project Active
        {
            get
            {
                // Finds the project through the active project item. Reading ContainingProject may
                // throw; the exception is logged and the result is null.
                EnvDTE.ProjectItem projectItem = SolriNex.ProjectItems.Active;
                if (projectItem != null)
                {
                    EnvDTE.Project envdteProject = null;
                    try
                    {
                        envdteProject = projectItem.ContainingProject;
                    }
                    catch (Exception ex)
                    {
                        Log.SendException(ex);
                    }
                    if (envdteProject == null)
                        return null;
                    string key = GetProjectKey(envdteProject);
                    return Projects[key] as Project;
                }
                return null;
            }
        }
        /// <summary>
        /// Counts the solution's top-level EnvDTE projects, not the table. The result can therefore
        /// differ from the number of stored wrappers, for example when IsValidProject excludes a
        /// project's kind.
        /// </summary>
        public int Count
        {
            get
            {
                EnvDTE.Solution solution = SolriNex.ApplicationObject.Solution;
                if (solution == null) return 0;
                return solution.Projects.Count;            
            }
        }
        /// <summary>
        /// Takes the first entry of the build's startup project list, resolves it with
        /// Solution.Item and returns the tracked wrapper. Returns null when the solution is closed
        /// or no startup project is set.
        /// </summary>
        public Project StartupProject
        {
            get
            {
                EnvDTE.Solution solution = SolriNex.Solution.Active;
                if (solution.IsOpen)
                {
                    object[] startupProjects = solution.SolutionBuild.StartupProjects as object[];
                    if (startupProjects != null && startupProjects.Length > 0)
                        return GetProject(solution.Item(startupProjects[0]));
                }
                return null;                
            }
            set
            {
                // The setter assigns one project's UniqueName and does nothing while the solution
                // is closed.
                EnvDTE.Solution solution = SolriNex.Solution.Active;
                if (solution.IsOpen)
                    solution.SolutionBuild.StartupProjects = value.UniqueName;
            }
        }
        public Project this[int index]
        {
            get
            {
                // The range check uses Count, so indices 0 through Count - 1 are accepted.
                if ((index < 0) || (index >= Count))
                    throw new ArgumentOutOfRangeException("index", index, "Index is out of range.");
                // EnvDTE collections are 1-based, so index 0 here becomes Item(1).
                index++;
                EnvDTE.Solution solution = SolriNex.ApplicationObject.Solution;
                if (solution == null)
                    return null;
                EnvDTE.Project envdteProject = solution.Projects.Item(index);
                if (envdteProject == null)
                    return null;
                string key = GetProjectKey(envdteProject);
                // Null if that solution project has no tracked wrapper, for example when its kind
                // is excluded.
                return Projects[key] as Project;
            }
        }
        public IEnumerator GetEnumerator()
        {
            // Each call wraps a fresh table enumerator. GetAllProjects casts every item to
            // Project, so it relies on the items being the stored wrappers rather than key/value
            // pairs.
            return new DictionaryValueEnumerator(Projects.GetEnumerator());
        }
    }
}
