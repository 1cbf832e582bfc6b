/*
 * Wraps one DTE project item and answers questions about it with default values when the wrapped
 * item is null. Dispose(true) drops the reference; after that, names and paths read empty, flags
 * read false and enumeration returns an empty list. ToSourceFile turns a physical file item into
 * the matching SourceFile by its full path.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.Core;
using EnvDTE;
using System.Collections.Generic;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
    public class VSProjectItem : DisposableObject
    {

        #region Properties

        ProjectItem _InternalObject;

        public string Name { get { return _InternalObject != null ? _InternalObject.Name : string.Empty; } }

        public bool IsPhysicalFolder { get { return _InternalObject == null ? false : EnvDTEUtils.IsPhysicalFolder(_InternalObject); } }
        public bool IsVirtualFolder { get { return _InternalObject == null ? false : EnvDTEUtils.IsVirtualFolder(_InternalObject); } }
        /// <summary>
        /// True for either a physical or a virtual folder.
        /// </summary>
        public bool IsFolder { get { return _InternalObject == null ? false : IsPhysicalFolder || IsVirtualFolder; } }

        public bool IsPhysicalFile { get { return _InternalObject == null ? false : EnvDTEUtils.IsPhysicalFile(_InternalObject); } }

        /// <summary>
        /// Empty when the item or its Properties collection is null; otherwise the full-path
        /// property as read by EnvDTEUtils.
        /// </summary>
        public string FullPath { get { return _InternalObject == null || _InternalObject.Properties == null ? string.Empty : EnvDTEUtils.GetFullPathProperty(_InternalObject.Properties); } }

        #endregion

        #region Constructor

        internal VSProjectItem(ProjectItem dteProject) : base()
        {
            _InternalObject = dteProject;
        }

        protected override void Dispose(bool disposing)
        {
	        if (disposing)
	          _InternalObject = null;
        }

        #endregion

	#region Methods
	

        public IEnumerable<VSProjectItem> EnumerateProjectItems(bool recursive) {
            Predicate<VSProjectItem> match = delegate(VSProjectItem item) {
                return true;
            };

            return EnumerateProjectItems(recursive, match);
        }
        public IEnumerable<VSProjectItem> EnumerateProjectItems(bool recursive, Predicate<VSProjectItem> filter) {
            List<VSProjectItem> projectItems = new List<VSProjectItem>();

            if (_InternalObject == null)
                return projectItems;

            ProjectItems items = _InternalObject.ProjectItems;

            VSProjectUtils.CollectProjectItems(projectItems, items, recursive, filter);
			return projectItems;
        }

        /// <summary>
        /// Returns null for a missing item, for anything that is not a physical file (such as a
        /// folder) or for an empty path; otherwise it looks the file up by full path in the active
        /// solution.
        /// </summary>
        public SourceFile ToSourceFile() {
            if (_InternalObject == null)
                return null;

            if (!IsPhysicalFile)
                return null;

            if (string.IsNullOrEmpty(FullPath))
                return null;

            return SolriNex.Source.ActiveSolution.FindSourceFile(FullPath);
        }

        /// <summary>
        /// Applies the same checks as ToSourceFile but searches the given project element's disk
        /// files instead of the whole solution; a null projectElement throws NullReferenceException
        /// once the checks pass.
        /// </summary>
        SourceFile ToSourceFile(ProjectElement projectElement)
        {
            if (_InternalObject == null)
                return null;

            if (!IsPhysicalFile)
                return null;

            if (string.IsNullOrEmpty(FullPath))
                return null;

            return projectElement.FindDiskFile(FullPath);
        }

	#endregion
  }
}
