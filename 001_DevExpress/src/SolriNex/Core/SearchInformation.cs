/*
 * Event argument classes for refactoring searches, each extending RefactoringEventArgs.
 * CheckSearchAvailabilityEventArgs tests whether a source range covers the current selection or
 * caret, and carries flags a handler sets to report whether a search can run.
 * GetRangeToSelectEventArgs carries one range for a handler to fill in. SearchForPreviewEventArgs
 * collects SourceRange results within one file, and SearchEventArgs collects FileSourceRange
 * results across files. Each is tagged with the SearchTarget given at construction, References by
 * default.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.Refactor.Core;
using Microsoft.VisualStudio.TextManager.Interop;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Class returns information about the search available at the current caret's position
    /// </summary>
    public class CheckSearchAvailabilityEventArgs : RefactoringEventArgs
    {
        #region Private Fields
        private bool _Available;
        private bool _OnlyProjectDeclaration;
        private bool _HasOutsideProjectFiles;
        private bool _UsePartialSelection;
        private SearchTarget _Target;
        #endregion
        public CheckSearchAvailabilityEventArgs() : base()
        {
        }
        /// <summary>
        /// Decides in three cases. An empty range never matches. With a selection,
        /// UsePartialSelection chooses between a range that encloses the selection and one that
        /// equals it exactly. With no selection, the range must contain the caret.
        /// </summary>
        public bool RangeContainsSelection(SourceRange range)
        {
            if (range.IsEmpty)
                return false;

            if (SelectionExists)
            {
                // For example, the name range of a whole identifier matches a selection covering
                // only part of it only when partial selection is on.
                if (UsePartialSelection)
                    return range.Contains(SelectionRange);
                else
                    return range == SelectionRange;
            }
            return range.Contains(Caret);
        }
        /// <summary>
        /// A null element yields false instead of an exception, so the two name properties below
        /// can be read while Element or CodeActive is unset.
        /// </summary>
        public bool NameRangeContainsSelection(LanguageElement element)
        {
            if(element == null)
                return false;

            return RangeContainsSelection(element.NameRange);
        }
        internal bool UsePartialSelection
        {
            // Whether references could be set within the selection only.
            get { return _UsePartialSelection; }
            set { _UsePartialSelection = value; }
        }
        public bool ElementNameContainsSelection
        {
            get { return NameRangeContainsSelection(this.Element); }
        }
        public bool CodeActiveNameContainsSelection
        {
            get { return NameRangeContainsSelection(CodeActive); }
        }
        /// <summary>
        /// Starts false, and a handler sets it to report that the search can run.
        /// </summary>
        public bool Available
        {
            get { return _Available; }
            set { _Available = value; }
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool HasOutsideProjectFiles
        {
            get { return _HasOutsideProjectFiles; }
            set { _HasOutsideProjectFiles = value; }
        }
        public bool OnlyProjectDeclaration
        {
            get { return _OnlyProjectDeclaration; }
            set { _OnlyProjectDeclaration = value; }
        }
        /// <summary>
        /// The constructor does not set Target, so it holds the enum's default value until a
        /// handler assigns it.
        /// </summary>
        public SearchTarget Target
        {
            get { return _Target; }
            set { _Target = value; }
        }
    }
    /// <summary>
    /// Class contains higher scale of element text within the source code.
    /// </summary>
    public class GetRangeToSelectEventArgs : RefactoringEventArgs
    {
        private SourceRange _RangeToSelect;
        public SourceRange RangeToSelect
        {
            get { return _RangeToSelect; }
            set { _RangeToSelect = value; }
        }
        public GetRangeToSelectEventArgs() : base()
        {
        }
    }
    /// <summary>
    /// Class returns result of search in the current file.
    /// </summary>
    public class SearchForPreviewEventArgs : RefactoringEventArgs
    {
        #region Private Fields
        private SourceRangeCollection
                                    _Ranges;
        private SearchTarget        _SearchTarget;
        #endregion
        public SearchForPreviewEventArgs() : this(SearchTarget.References)
        {
        }
        public SearchForPreviewEventArgs(SearchTarget searchTarget) : base()
        {
            _SearchTarget = searchTarget;
            _Ranges = new SourceRangeCollection();
        }
        /// <summary>
        /// Empty ranges are dropped, including those added through AddRanges, because AddRanges
        /// routes each item through this method.
        /// </summary>
        public void AddRange(SourceRange range)
        {
            if (range.IsEmpty)
                return;
            _Ranges.Add(range);
        }
        public void AddRanges(SourceRangeCollection ranges)
        {
            if (ranges == null || ranges.Count == 0)
                return;
            foreach (SourceRange range in ranges)
                AddRange(range);
        }
        /// <summary>
        /// Each read returns the same collection instance, so code that adds to it directly skips
        /// the empty-range check in AddRange.
        /// </summary>
        public SourceRangeCollection Ranges
        {
            get { return _Ranges; }
        }
        public SearchTarget SearchTarget
        {
            get { return _SearchTarget; }
        }
    }
    /// <summary>
    /// Class returns result of search in the entire available solution.
    /// </summary>
    public class SearchEventArgs : RefactoringEventArgs
    {
        #region Private Fields
        private FileSourceRangeCollection
                                    _Ranges;
        private bool                _SearchInOutsideProjectFiles;
        private SearchTarget        _SearchTarget;
        #endregion
        public SearchEventArgs() : this(SearchTarget.References)
        {
        }
        public SearchEventArgs(SearchTarget searchTarget) : base()
        {
            _SearchTarget = searchTarget;
            _Ranges = new FileSourceRangeCollection();
        }
        /// <summary>
        /// Null entries are ignored here. AddRanges below adds a whole collection in one step,
        /// without this per-item check.
        /// </summary>
        public void AddRange(FileSourceRange range)
        {
            if (range == null)
                return;
            _Ranges.Add(range);
        }
        public void AddRanges(FileSourceRangeCollection ranges)
        {
            if (ranges == null || ranges.Count == 0)
                return;
            _Ranges.AddRange(ranges);
        }
        public FileSourceRangeCollection Ranges
        {
            get { return _Ranges; }
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool SearchInOutsideProjectFiles
        {
            get { return _SearchInOutsideProjectFiles; }
            set { _SearchInOutsideProjectFiles = false; }
        }
        public SearchTarget SearchTarget
        {
            get { return _SearchTarget; }
        }
    }
}
