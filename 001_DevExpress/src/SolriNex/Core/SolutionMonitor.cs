/*
 * Listens to Visual Studio solution, build and project-document notifications through COM event
 * interfaces and forwards some of them to EventNexus. InitializeMonitor registers this object with
 * three shell services and keeps the returned cookies, which FinalizeMonitor passes back to
 * unregister. Opening and closing a project adds or removes a HierarchyEvents object in a table
 * keyed by the hierarchy. File and directory add, remove and rename notifications arrive as flat
 * arrays split per project by first-index arrays; they are regrouped into per-project items and
 * raised as event args. Every callback returns 0, the COM success code.
 */
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.ZenmeRix.Interop;
using VisualStudioServices = DevExpress.ZenmeRix.Interop.VisualStudioServices;
using DevExpress.ZenmeRix.Win32;
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.Shell.Interop;
using System;
using System.Collections;

namespace DevExpress.SolriNex.Core
{
    internal sealed class SolutionMonitor : Monitor, IVsUpdateSolutionEvents2, IVsSolutionEvents3, IVsTrackProjectDocumentsEvents2
    {
        /// <summary>
        /// Cookies returned by the Advise calls. Each one identifies a single registration and is
        /// needed to Unadvise it.
        /// </summary>
        private uint _UpdateSolutionEventsCookie;
        private uint _SolutionEventsCookie;
        private uint _TrackProjectDocumentsEventsCookie;
        /// <summary>
        /// Maps each open IVsHierarchy to the HierarchyEvents object made for it. It is created in
        /// InitializeMonitor and set to null in FinalizeMonitor.
        /// </summary>
        private Hashtable _Hierarchies;

        protected internal override void InitializeMonitor(InitializeCause cause)
        {
            _Hierarchies = new Hashtable();
            // Registering passes this object as the sink for all three services; the out
            // parameters fill the cookie fields.
            VisualStudioServices.VsSolutionBuildManager.AdviseUpdateSolutionEvents(this, out _UpdateSolutionEventsCookie);
            VisualStudioServices.VsSolution.AdviseSolutionEvents(this, out _SolutionEventsCookie);
            VisualStudioServices.VsTrackProjectDocuments.AdviseTrackProjectDocumentsEvents(this, out _TrackProjectDocumentsEventsCookie);
        }

        protected internal override void FinalizeMonitor(FinalizeCause cause)
        {
            VisualStudioServices.VsSolutionBuildManager.UnadviseUpdateSolutionEvents(_UpdateSolutionEventsCookie);
            VisualStudioServices.VsSolution.UnadviseSolutionEvents(_SolutionEventsCookie);
            VisualStudioServices.VsTrackProjectDocuments.UnadviseTrackProjectDocumentsEvents(_TrackProjectDocumentsEventsCookie);
            // Each HierarchyEvents is disposed before the table is dropped, so projects still open
            // at shutdown are released as well.
            foreach (HierarchyEvents hierarchyEvents in _Hierarchies.Values)
                hierarchyEvents.Dispose();
            _Hierarchies.Clear();
            _Hierarchies = null;
        }
        protected internal override string Name
        {
            get
            {
                return "SolutionMonitor";
            }
        }
        /// <summary>
        /// Reads the root item's name property. For a null hierarchy or a failed HRESULT it returns
        /// a fixed placeholder text instead of throwing.
        /// </summary>
        private string GetHierarchyName(IVsHierarchy pHierarchy)
        {
            if (pHierarchy == null)
                return "{No hierarchy}";
            object projectName;
            int hr = pHierarchy.GetProperty(VSConstants.VSITEMID_ROOT, (int)__VSHPROPID.VSHPROPID_Name, out projectName);
            if (HResult.Failed(hr))
                return "{Problem retrieving name}";
            return (string)projectName;
        }
        /// <summary>
        /// A null hierarchy is ignored. A hierarchy already in the table throws ArgumentException,
        /// so each hierarchy gets exactly one HierarchyEvents.
        /// </summary>
        private void AddHierarchy(IVsHierarchy pHierarchy)
        {
            if (pHierarchy == null)
                return;
            if (_Hierarchies.ContainsKey(pHierarchy))
                throw new ArgumentException("hierarchy already exists");
            _Hierarchies.Add(pHierarchy, new HierarchyEvents(pHierarchy));
        }
        /// <summary>
        /// Unknown or null hierarchies are ignored. A known hierarchy has its HierarchyEvents
        /// disposed and its entry removed.
        /// </summary>
        private void RemoveHierarchy(IVsHierarchy pHierarchy)
        {
            if (pHierarchy == null)
                return;
            if (!_Hierarchies.ContainsKey(pHierarchy))
                return;
            HierarchyEvents hierarchyEvents = (HierarchyEvents)_Hierarchies[pHierarchy];
            hierarchyEvents.Dispose();
            _Hierarchies.Remove(pHierarchy);
        }
        /// <summary>
        /// Asks the project for the document moniker of its root item. A null project gives an
        /// empty string.
        /// </summary>
        private string GetProjectMoniker(IVsProject project)
        {
            if (project == null)
                return string.Empty;
            string name;
            project.GetMkDocument(VSConstants.VSITEMID_ROOT, out name);
            return name;
        }
        /// <summary>
        /// Returns the slice of files that belongs to one project. firstIndices[i] is where project
        /// i's entries start; they end at the next project's start, or at files.Length for the last
        /// project. With firstIndices {0, 2, 5} and 7 files, project 0 gets files 0-1, project 1
        /// gets 2-4, and project 2 gets 5-6 (7 - 5 = 2 items).
        /// </summary>
        private string[] GetProjectFiles(int[] firstIndices, int projectIndex, string[] files)
        {
            if (firstIndices == null || files == null)
                return new string[] { };
            int nextProjectIndex = projectIndex + 1;
            int filesStartIndex = firstIndices[projectIndex];
            int nextFilesStartIndex = files.Length;
            if (nextProjectIndex < firstIndices.Length)
                nextFilesStartIndex = firstIndices[nextProjectIndex];
            int count = nextFilesStartIndex - filesStartIndex;
            // A project with no entries gets an empty array, not null.
            if (count == 0)
                return new string[] { };
            string[] buffer = new string[count];
            Array.Copy(files, filesStartIndex, buffer, 0, count);
            return buffer;
        }
        /// <summary>
        /// Builds one ChangedSolutionItem per project, pairing the project's moniker with its slice
        /// of monikers. A null project array gives null, so the caller raises no event.
        /// </summary>
        private SolutionItemsChangedEventArgs GetSolutionItemsChangedEventArgs(IVsProject[] projects, int[] firstIndices, string[] monikers)
        {
            if (projects == null)
                return null;
            ArrayList changedItems = new ArrayList();
            int projectCount = projects.Length;
            for (int projectIndex = 0; projectIndex < projectCount; projectIndex++)
            {
                IVsProject project = projects[projectIndex];
                string projectMoniker = GetProjectMoniker(project);
                string[] projectFiles = GetProjectFiles(firstIndices, projectIndex, monikers);
                ChangedSolutionItem changedItem = new ChangedSolutionItem(project, projectMoniker, projectFiles);
                changedItems.Add(changedItem);
            }
            ChangedSolutionItem[] changedItemsArray = (ChangedSolutionItem[])changedItems.ToArray(typeof(ChangedSolutionItem));
            return new SolutionItemsChangedEventArgs(changedItemsArray);
        }
        /// <summary>
        /// Rename variant. The old-name and new-name arrays are sliced with the same first indices,
        /// so position k in a project's old names matches position k in its new names.
        /// </summary>
        private SolutionItemsRenamedEventArgs GetSolutionItemsChangedEventArgs(IVsProject[] projects, int[] firstIndices, string[] monikers, string[] newNames)
        {
            if (projects == null)
                return null;
            ArrayList changedItems = new ArrayList();
            int projectCount = projects.Length;
            for (int projectIndex = 0; projectIndex < projectCount; projectIndex++)
            {
                IVsProject project = projects[projectIndex];
                string projectMoniker = GetProjectMoniker(project);
                string[] projectFiles = GetProjectFiles(firstIndices, projectIndex, monikers);
                string[] newFileNames = GetProjectFiles(firstIndices, projectIndex, newNames);
                RenamedSolutionItem changedItem = new RenamedSolutionItem(project, projectMoniker, projectFiles, newFileNames);
                changedItems.Add(changedItem);
            }
            RenamedSolutionItem[] changedItemsArray = (RenamedSolutionItem[])changedItems.ToArray(typeof(RenamedSolutionItem));
            return new SolutionItemsRenamedEventArgs(changedItemsArray);
        }

        #region IVsUpdateSolutionEvents
        /// <summary>
        /// The build-update callbacks only acknowledge; no build notification is forwarded.
        /// </summary>
        public int UpdateSolution_Cancel()
        {
            return 0;
        }
        public int UpdateProjectCfg_Begin(IVsHierarchy pHierProj, IVsCfg pCfgProj, IVsCfg pCfgSln, uint dwAction, ref int pfCancel)
        {
            return 0;
        }
        public int UpdateSolution_Done(int fSucceeded, int fModified, int fCancelCommand)
        {
            return 0;
        }
        public int UpdateSolution_Begin(ref int pfCancelUpdate)
        {
            return 0;
        }
        public int OnActiveProjectCfgChange(IVsHierarchy pIVsHierarchy)
        {
            return 0;
        }
        public int UpdateProjectCfg_Done(IVsHierarchy pHierProj, IVsCfg pCfgProj, IVsCfg pCfgSln, uint dwAction, int fSuccess, int fCancel)
        {
            return 0;
        }
        public int UpdateSolution_StartUpdate(ref int pfCancelUpdate)
        {
            return 0;
        }
        #endregion
        #region IVsSolutionEvents
        /// <summary>
        /// Every opened project gets its HierarchyEvents here; fAdded is not consulted.
        /// </summary>
        public int OnAfterOpenProject(IVsHierarchy pHierarchy, int fAdded)
        {
            AddHierarchy(pHierarchy);
            return 0;
        }
        public int OnQueryCloseProject(IVsHierarchy pHierarchy, int fRemoving, ref int pfCancel)
        {
            // Always lets the project close.
            pfCancel = Unmanaged.FalseAsInt32;
            return 0;
        }
        public int OnBeforeCloseProject(IVsHierarchy pHierarchy, int fRemoved)
        {
            // The project's hierarchy events are dropped before it closes, pairing with
            // AddHierarchy in OnAfterOpenProject.
            RemoveHierarchy(pHierarchy);
            return 0;
        }
        /// <summary>
        /// Load and unload notifications leave the hierarchy table unchanged.
        /// </summary>
        public int OnAfterLoadProject(IVsHierarchy pStubHierarchy, IVsHierarchy pRealHierarchy)
        {
            return 0;
        }

        public int OnQueryUnloadProject(IVsHierarchy pRealHierarchy, ref int pfCancel)
        {
            return 0;
        }

        public int OnBeforeUnloadProject(IVsHierarchy pRealHierarchy, IVsHierarchy pStubHierarchy)
        {
            return 0;
        }
        /// <summary>
        /// Solution-level open, close and merge notifications are acknowledged only.
        /// </summary>
        public int OnAfterOpenSolution(object pUnkReserved, int fNewSolution)
        {
            return 0;
        }
        public int OnQueryCloseSolution(object pUnkReserved, ref int pfCancel)
        {
            return 0;
        }
        public int OnBeforeCloseSolution(object pUnkReserved)
        {
            return 0;
        }
        public int OnAfterCloseSolution(object pUnkReserved)
        {
            return 0;
        }
        public int OnAfterMergeSolution(object pUnkReserved)
        {
            return 0;
        }
        #endregion
        #region IVsSolutionEvents2
        public int OnBeforeOpeningChildren(IVsHierarchy pHierarchy)
        {
            return 0;
        }
        public int OnAfterOpeningChildren(IVsHierarchy pHierarchy)
        {
            return 0;
        }
        public int OnAfterClosingChildren(IVsHierarchy pHierarchy)
        {
            return 0;
        }
        public int OnBeforeClosingChildren(IVsHierarchy pHierarchy)
        {
            return 0;
        }
        #endregion
        public int OnAfterRenameDirectories(int cProjects, int cDirs, IVsProject[] rgpProjects, int[] rgFirstIndices, string[] rgszMkOldNames, string[] rgszMkNewNames, VSRENAMEDIRECTORYFLAGS[] rgFlags)
        {
            // Directory renames use the rename builder. A null project array yields null and no
            // event.
            SolutionItemsRenamedEventArgs eventArgs = GetSolutionItemsChangedEventArgs(rgpProjects, rgFirstIndices, rgszMkOldNames, rgszMkNewNames);
            if (eventArgs != null)
                EventNexus.OnAfterRenameSolutionDirectories(eventArgs);
            return 0;
        }
        public int OnQueryRenameFiles(IVsProject pProject, int cFiles, string[] rgszMkOldNames, string[] rgszMkNewNames, VSQUERYRENAMEFILEFLAGS[] rgFlags, VSQUERYRENAMEFILERESULTS[] pSummaryResult, VSQUERYRENAMEFILERESULTS[] rgResults)
        {
            // Approves the rename. Only the summary slot is written; the per-file entries in
            // rgResults are left as passed in.
            pSummaryResult[0] = VSQUERYRENAMEFILERESULTS.VSQUERYRENAMEFILERESULTS_RenameOK;
            return 0;
        }

        public int OnQueryRemoveDirectories(IVsProject pProject, int cDirectories, string[] rgpszMkDocuments, VSQUERYREMOVEDIRECTORYFLAGS[] rgFlags, VSQUERYREMOVEDIRECTORYRESULTS[] pSummaryResult, VSQUERYREMOVEDIRECTORYRESULTS[] rgResults)
        {
            pSummaryResult[0] = VSQUERYREMOVEDIRECTORYRESULTS.VSQUERYREMOVEDIRECTORYRESULTS_RemoveOK;
            return 0;
        }
        /// <summary>
        /// Source control status changes are not forwarded.
        /// </summary>
        public int OnAfterSccStatusChanged(int cProjects, int cFiles, IVsProject[] rgpProjects, int[] rgFirstIndices, string[] rgpszMkDocuments, uint[] rgdwSccStatus)
        {
            return 0;
        }
        public int OnAfterAddDirectoriesEx(int cProjects, int cDirectories, IVsProject[] rgpProjects, int[] rgFirstIndices, string[] rgpszMkDocuments, VSADDDIRECTORYFLAGS[] rgFlags)
        {
            // Added directories use the same builder as files. Each item lists the project's
            // moniker and the directory monikers in that project's slice.
            SolutionItemsChangedEventArgs eventArgs = GetSolutionItemsChangedEventArgs(rgpProjects, rgFirstIndices, rgpszMkDocuments);
            if (eventArgs != null)
                EventNexus.OnAfterAddSolutionDirectories(eventArgs);
            return 0;
        }
        public int OnQueryRenameDirectories(IVsProject pProject, int cDirs, string[] rgszMkOldNames, string[] rgszMkNewNames, VSQUERYRENAMEDIRECTORYFLAGS[] rgFlags, VSQUERYRENAMEDIRECTORYRESULTS[] pSummaryResult, VSQUERYRENAMEDIRECTORYRESULTS[] rgResults)
        {
            pSummaryResult[0] = VSQUERYRENAMEDIRECTORYRESULTS.VSQUERYRENAMEDIRECTORYRESULTS_RenameOK;
            return 0;
        }
        public int OnAfterRenameFiles(int cProjects, int cFiles, IVsProject[] rgpProjects, int[] rgFirstIndices, string[] rgszMkOldNames, string[] rgszMkNewNames, VSRENAMEFILEFLAGS[] rgFlags)
        {
            // File renames go through the same old/new pairing as directory renames, raised as a
            // file-rename event.
            SolutionItemsRenamedEventArgs eventArgs = GetSolutionItemsChangedEventArgs(rgpProjects, rgFirstIndices, rgszMkOldNames, rgszMkNewNames);
            if (eventArgs != null)
                EventNexus.OnAfterRenameSolutionFiles(eventArgs);
            return 0;
        }
        public int OnAfterRemoveFiles(int cProjects, int cFiles, IVsProject[] rgpProjects, int[] rgFirstIndices, string[] rgpszMkDocuments, VSREMOVEFILEFLAGS[] rgFlags)
        {
            SolutionItemsChangedEventArgs eventArgs = GetSolutionItemsChangedEventArgs(rgpProjects, rgFirstIndices, rgpszMkDocuments);
            if (eventArgs != null)
                EventNexus.OnAfterRemoveSolutionFiles(eventArgs);
            return 0;
        }
        public int OnQueryRemoveFiles(IVsProject pProject, int cFiles, string[] rgpszMkDocuments, VSQUERYREMOVEFILEFLAGS[] rgFlags, VSQUERYREMOVEFILERESULTS[] pSummaryResult, VSQUERYREMOVEFILERESULTS[] rgResults)
        {
            pSummaryResult[0] = VSQUERYREMOVEFILERESULTS.VSQUERYREMOVEFILERESULTS_RemoveOK;
            return 0;
        }
        public int OnAfterAddFilesEx(int cProjects, int cFiles, IVsProject[] rgpProjects, int[] rgFirstIndices, string[] rgpszMkDocuments, VSADDFILEFLAGS[] rgFlags)
        {
            // Uses the same per-project grouping as directory adds, raised as a file-add event.
            SolutionItemsChangedEventArgs eventArgs = GetSolutionItemsChangedEventArgs(rgpProjects, rgFirstIndices, rgpszMkDocuments);
            if (eventArgs != null)
                EventNexus.OnAfterAddSolutionFiles(eventArgs);
            return 0;
        }
        public int OnQueryAddFiles(IVsProject pProject, int cFiles, string[] rgpszMkDocuments, VSQUERYADDFILEFLAGS[] rgFlags, VSQUERYADDFILERESULTS[] pSummaryResult, VSQUERYADDFILERESULTS[] rgResults)
        {
            // Approves file additions through the summary slot.
            pSummaryResult[0] = VSQUERYADDFILERESULTS.VSQUERYADDFILERESULTS_AddOK;
            return 0;
        }
        public int OnQueryAddDirectories(IVsProject pProject, int cDirectories, string[] rgpszMkDocuments, VSQUERYADDDIRECTORYFLAGS[] rgFlags, VSQUERYADDDIRECTORYRESULTS[] pSummaryResult, VSQUERYADDDIRECTORYRESULTS[] rgResults)
        {
            pSummaryResult[0] = VSQUERYADDDIRECTORYRESULTS.VSQUERYADDDIRECTORYRESULTS_AddOK;
            return 0;
        }
        public int OnAfterRemoveDirectories(int cProjects, int cDirectories, IVsProject[] rgpProjects, int[] rgFirstIndices, string[] rgpszMkDocuments, VSREMOVEDIRECTORYFLAGS[] rgFlags)
        {
            // Removed directories go through the same per-project grouping and are raised as a
            // directory-removal event.
            SolutionItemsChangedEventArgs eventArgs = GetSolutionItemsChangedEventArgs(rgpProjects, rgFirstIndices, rgpszMkDocuments);
            if (eventArgs != null)
                EventNexus.OnAfterRemoveSolutionDirectories(eventArgs);
            return 0;
        }
    }
}
