/*
 * Wraps an EnvDTE project so other code can read its basic properties, classify it by its kind
 * GUID and change its files. NewProject is the factory: it maps the kind to a ProjectType and
 * creates a VSProject for C#, Basic, VJSharp and C++ kinds, and a plain Project for every other
 * kind. The file operations check their arguments and the wrapped object first and log problems to
 * the diagnostics log instead of throwing. Item enumeration delegates to VSProjectUtils and
 * returns a filled list.
 */
using System;
using System.Collections.Generic;
using EnvDTE;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core {
    public class Project : DisposableObject {

        #region Properties

        /// <summary>
        /// Every property getter below reads through this reference, so they need it set; the file
        /// and enumeration methods check it for null themselves.
        /// </summary>
        EnvDTE.Project _ProjectObject;

        public EnvDTE.CodeModel CodeModel { get { return _ProjectObject.CodeModel; } }
        public string FileName { get { return _ProjectObject.FileName; } }
        public string FullName { get { return _ProjectObject.FullName; } }
        public string Kind { get { return _ProjectObject.Kind; } }
        public string Name { get { return _ProjectObject.Name; } }
        /// <summary>
        /// Recomputed from the kind string on every read rather than stored.
        /// </summary>
        public ProjectType Type { get { return ProjectKindToProjectType(_ProjectObject.Kind); } }
        public string UniqueName { get { return _ProjectObject.UniqueName; } }

        #endregion

        #region Constants

        /// <summary>
        /// These kind strings are compared exactly by ProjectKindToProjectType, and each one maps
        /// to a single ProjectType value there.
        /// </summary>
        protected const string PRJ_KIND_MISC = "{66A2671D-8FB5-11D2-AA7E-00C04F688DDE}";
        protected const string PRJ_KIND_SOLUTION = "{96410B9F-3542-4A14-877F-BC7227B51D3B}";
        protected const string PRJ_KIND_SOLUTION_ITEMS = "{66A26720-8FB5-11D2-AA7E-00C04F688DDE}";
        protected const string PRJ_KIND_UNMODELED = "{67294A52-A4F0-11D2-AA88-00C04F688DDE}";
        protected const string PRJ_KIND_CSHARP = "{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}";
        protected const string PRJ_KIND_BASIC = "{F184B08F-C81C-45F6-A57F-5ABD9991F28F}";
        protected const string PRJ_KIND_VSA = "{13B7A3EE-4614-11D3-9BC7-00C04F79DE25}";
        protected const string PRJ_KIND_VJSHARP = "{E6FDF86B-F3D1-11D4-8576-0002A516ECE8}";
        protected const string PRJ_KIND_CPLUSPLUS = "{8BC9CEB8-8B4A-11D0-8D11-00A0C91BC942}";

        #endregion

        #region Constructor

        /// <summary>
        /// Wraps an EnvDTE.Project instance.
        /// </summary>
        protected internal Project(EnvDTE.Project project) {
            _ProjectObject = project;
        }

	#endregion
	
	/// <summary>
	/// Disposal releases nothing; the wrapped DTE project stays referenced.
	/// </summary>
	protected override void Dispose(bool disposing) { }

        #region Internal

        #region Static

        /// <summary>
        /// A null project throws here, and a project whose Kind is null throws from
        /// ProjectKindToProjectType.
        /// </summary>
        internal static Project NewProject(EnvDTE.Project project) {
            if (project == null)
                throw new ArgumentNullException("project");

            // Only these four types get the VSProject subtype; Solution, SolutionItems,
            // Miscellaneous, Unmodeled, VSA and Unknown get the base class.
            switch (ProjectKindToProjectType(project.Kind)) {
                case ProjectType.CSharp:
                case ProjectType.Basic:
                case ProjectType.VJSharp:
                case ProjectType.CPlusPlus:
                    return new VSProject(project);
                default:
                    return new Project(project);
            }
        }

        #endregion

        #region Translation

        internal static ProjectType ProjectKindToProjectType(string projectKind) {
            if (projectKind == null)
                throw new ArgumentNullException("projectKind");

            // A string switch compares ordinally and case-sensitively, so a kind written in lower
            // case or without braces maps to Unknown.
            switch (projectKind) {
                case PRJ_KIND_MISC:
                    return ProjectType.Miscellaneous;
                case PRJ_KIND_SOLUTION:
                    return ProjectType.Solution;
                case PRJ_KIND_SOLUTION_ITEMS:
                    return ProjectType.SolutionItems;
                case PRJ_KIND_UNMODELED:
                    return ProjectType.Unmodeled;
                case PRJ_KIND_CSHARP:
                    return ProjectType.CSharp;
                case PRJ_KIND_BASIC:
                    return ProjectType.Basic;
                case PRJ_KIND_VJSHARP:
                    return ProjectType.VJSharp;
                case PRJ_KIND_CPLUSPLUS:
                    return ProjectType.CPlusPlus;
                case PRJ_KIND_VSA:
                    return ProjectType.VSA;
                default:
                    return ProjectType.Unknown;
            }
        }

        #endregion

        /// <summary>
        /// Returns the EnvDTE.Project that is wrapped by this project.
        /// </summary>
        internal EnvDTE.Project ProjectObject { get { return _ProjectObject; } }

        #endregion

        #region Public

        #region References

        /// <summary>
        /// The base version only logs an error naming the project type and returns null, so callers
        /// must handle null; subclasses can override it because it is virtual.
        /// </summary>
        public virtual Reference AddReference(string assemblyName) {
	    DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Cannot not add a reference to a project of type, {0}.", Type);
	    return null;
        }

        #endregion

        #region Project Items

        public IEnumerable<VSProjectItem> EnumerateProjectItems() {
            return EnumerateProjectItems(true);
        }
        /// <summary>
        /// The filter passed on accepts every item, so the result holds every item reached, either
        /// at the top level only or at all depths depending on recursive.
        /// </summary>
        public IEnumerable<VSProjectItem> EnumerateProjectItems(bool recursive) {
            Predicate<VSProjectItem> match = delegate(VSProjectItem item) {
                return true;
            };

            return EnumerateProjectItems(recursive, match);
        }
        /// <summary>
        /// Builds the whole list eagerly, so the set of items is fixed when the call returns; with
        /// no wrapped project the list is empty.
        /// </summary>
        public IEnumerable<VSProjectItem> EnumerateProjectItems(bool recursive, Predicate<VSProjectItem> filter) {
            List<VSProjectItem> projectItems = new List<VSProjectItem>();

            if (_ProjectObject == null)
                return projectItems;

            ProjectItems items = _ProjectObject.ProjectItems;

            // CollectProjectItems appends the items that pass the filter to projectItems, which is
            // then returned.
            VSProjectUtils.CollectProjectItems(projectItems, items, recursive, filter);
			return projectItems;
        }

        #region Factory Methods

        public void AddFile(string filePath) {
            if (string.IsNullOrEmpty(filePath)) {
		DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Cannot add file to project because filePath is null or empty.");
                return;
            }

            // The wrapped project is read into a local once, so the null check and the call use
            // the same object.
            EnvDTE.Project projectObject = ProjectObject;
            if (projectObject == null) {
		DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ProjectObject is not initialized");
	       return;
            }

            // DTE failures while adding are logged with the path and swallowed, so callers get no
            // signal of failure.
            try {
                projectObject.ProjectItems.AddFromFile(filePath);
            } catch (Exception ex) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendException(string.Format("Exception raised while adding file, '{0}', to the project.", filePath), ex);
            }
        }

        public void RemoveFile(string filePath) {
            if (string.IsNullOrEmpty(filePath)) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Cannot add file to project because filePath is null or empty.");
                return;
            }

            EnvDTE.Project projectObject = ProjectObject;
            if (projectObject == null) {
		DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ProjectObject is not initialized");
                return;
            }

            try {
                ProjectItems projectItems = projectObject.ProjectItems;
                // The path is passed as-is, together with this project's items, to
                // SolriNex.Solution.RemoveProjectItemWithName; any exception is logged and
                // swallowed.
                SolriNex.Solution.RemoveProjectItemWithName(projectItems, filePath);
            } catch (Exception ex) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendException(string.Format("Exception raised while adding file, '{0}', to the project.", filePath), ex);
            }
        }

        public void RenameFile(string filePath, string newName) {
            if (string.IsNullOrEmpty(filePath)) {
		 DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Cannot add file to project because filePath is null or empty.");
                return;
            }

            if (string.IsNullOrEmpty(newName)) {
		DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Cannot add file to project because newName is null or empty.");
                return;
            }

            EnvDTE.Project projectObject = ProjectObject;
            if (projectObject == null) {
		DevExpress.SolriNex.Diagnostics.Core.Log.SendWarningWithStackTrace("ProjectObject is not initialized");
                return;
            }

            try {
                // Finds the item by path and renames it by assigning its Name; a missing item is
                // logged rather than thrown.
                ProjectItem projectItem = SolriNex.Solution.FindProjectItemByPath(projectObject, filePath);

                if (projectItem != null)
                    projectItem.Name = newName;
                else
                    DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace(string.Format("Could not find a project item with a file path, '{0}', in the project.", filePath));
            } catch (Exception ex) {
                DevExpress.SolriNex.Diagnostics.Core.Log.SendException(string.Format("Exception raised while renaming file, '{0}', in the project.", filePath), ex);
            }
        }

        #endregion

        #endregion

        #endregion
    }
}
