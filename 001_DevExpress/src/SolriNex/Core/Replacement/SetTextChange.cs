/*
 * Represents one edit of a document: replacing a source range with new text. The range is kept
 * both as a SourceRange and as two EditPoints placed in the parent document, and the Range getter
 * refreshes the stored value from those points whenever they no longer sit at its ends. Execute
 * writes the text into the open document, while AddFileChanges turns the change into a FileChange
 * carrying its weight. The push flags set the Pushable option of the two points; SavePushOptions,
 * MakeTotallyPushable and RestoreDefaultPushOptions let callers switch them temporarily and back.
 */
using DevExpress.SolriNex.StructuralParser;
using System.Collections;
namespace DevExpress.SolriNex.Core.Replacement
{
	public class SetTextChange : Change
	{
		private EditPoint            _StartPos;
		private EditPoint            _EndPos;
		private SourceRange          _Range;
		private string               _NewText;
        /// <summary>
        /// Distinct linked-identifier lists found inside the range when the change was created;
        /// stays null with the one-argument constructor.
        /// </summary>
        private ArrayList            _ChangedLinkLists;
        /// <summary>
        /// Copied into FileChange.Order and Data; 1 by default.
        /// </summary>
        private int                  _Weight;
        private bool                 _UseTextExpansion;
        protected bool _PushStartBorder;
        protected bool _PushEndBorder;
        /// <summary>
        /// Values captured by SavePushOptions and reapplied by RestoreDefaultPushOptions.
        /// </summary>
        protected bool _SavedPushStartBorder;
        protected bool _SavedPushEndBorder;

		public SetTextChange(DocChangeElement parent)
			: base(parent)
		{
			_StartPos = null;
			_EndPos = null;
			// This constructor leaves the range at its default value and creates no edit points or
			// link list.
			_NewText = string.Empty;
            _Weight = 1;
            SetDefaultPushOptions();
		}
        public SetTextChange(DocChangeElement parent, SourceRange range, string newText)
            : base(parent)
        {
            _NewText = newText;
            _Range = new SourceRange(range.Start, range.End);
            _Weight = 1;
            // Push defaults are set before the edit points exist, so RestoreEditPoints applies
            // them to the new points.
            SetDefaultPushOptions();
            RestoreEditPoints(range);
            DefineChangedLinkLists(range);
        }

        private void SetDefaultPushOptions() {
            _PushStartBorder = true;
            _PushEndBorder = true;
            _SavedPushStartBorder = true;
            _SavedPushEndBorder = true;
        }
        private void DefineChangedLinkLists(SourceRange range) {
            _ChangedLinkLists = new ArrayList();
            // Empty ranges, point ranges and changes without an open document leave the list
            // empty.
            if (range == SourceRange.Empty || (range.Start == range.End) || (Parent.Document == null))
                return;
            ILinkedIdentifier[] linkedIdentifiers = SolriNex.LinkedIdentifiers.Find(Parent.Document, range);
            for(int i = 0; i < linkedIdentifiers.Length; i++) {
                // Several identifiers can share one list; each list is added once.
                if (!_ChangedLinkLists.Contains(linkedIdentifiers[i].List))
                    _ChangedLinkLists.Add(linkedIdentifiers[i].List);
            }
        }
        private void UpdateRange() {
            // Keeps the last known range when either point is missing or has no TextDocument.
            if ((_StartPos == null) || (_StartPos.TextDocument == null) || (_EndPos == null) || (_EndPos.TextDocument == null))
                return;
            _Range = new SourceRange(_StartPos.Line, _StartPos.Offset, _EndPos.Line, _EndPos.Offset);
        }
        private void RestoreEditPoints(SourceRange range) {
            if (range != SourceRange.Empty && Parent.Document != null) {
                _StartPos = SolriNex.EditPoints.New(Parent.Document, range.Start);
                _EndPos = SolriNex.EditPoints.New(Parent.Document, range.End);
                UpdatePushOptions();
            } else {
                _StartPos = null;
                _EndPos = null;
            }
        }
        private void UpdatePushOptions() {
            if ((_StartPos == null) || (_EndPos == null))
                return;
            if (_PushStartBorder)
                _StartPos.SetOption(EditPointOptions.Pushable, true);
            else
                _StartPos.SetOption(EditPointOptions.Pushable, false);
            if (_PushEndBorder)
                _EndPos.SetOption(EditPointOptions.Pushable, true);
            else
                _EndPos.SetOption(EditPointOptions.Pushable, false);
        }
        private void UpdatePoints(SourceRange range) {
            if (range != SourceRange.Empty) {
                // Points that were never created are created now instead of moved; an empty range
                // drops both points.
                if (_StartPos == null || _EndPos == null) {
                    RestoreEditPoints(range);
                    return;
                }
                _StartPos.Move(range.Start);
                _EndPos.Move(range.End);
                UpdatePushOptions();
            } else {
                _StartPos = null;
                _EndPos = null;
            }
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public override SourceRange GetChangeRange() {
            return Range;
        }
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public override string GetChangeText() {
            return NewText;
        }

        #region Executing
        protected virtual bool CanBeExecuted() {
            // An empty text at a point range would change nothing, so it is refused. Example:
            // range (4,2)-(4,2) with text "" is skipped, while (4,2)-(4,5) with "" deletes the
            // text between those points.
            if (Parent.Document == null || Range == SourceRange.Empty || NewText == null)
                return false;
            if (Range.Start == Range.End && NewText == string.Empty)
                return false;
            return true;
        }

        protected virtual bool CanFormFileChange() {
            // Unlike CanBeExecuted, no open document is needed, so file changes can be formed for
            // files that are not open.
            if ((Parent != null) && (!Range.IsEmpty) && (NewText != null))
                return true;
            return false;
        }

        public override void BindToCode() {
            RestoreEditPoints(_Range);
        }

        public override void ClearLinks() {
            SourceRange range = Range;
            // Links are broken over the logical range, and only when a document is open and both
            // endpoints are set.
            if ((Parent.Document != null) && (!Range.Start.IsEmpty) && (!Range.End.IsEmpty))
                range = range.LogicalRange;
            else
                return;
            SolriNex.LinkedIdentifiers.BreakAllLinksInRange(Parent.Document, range);
        }

        public override ArrayList GetEditPoints() {
            ArrayList points = new ArrayList();
            if (_StartPos != null)
                points.Add(_StartPos);
            if (_EndPos != null)
                points.Add(_EndPos);
            return points;
        }

        public override void SavePushOptions() {
            _SavedPushStartBorder = _PushStartBorder;
            _SavedPushEndBorder = _PushEndBorder;
        }
        public override void MakeTotallyPushable() {
            PushStartBorder = true;
            PushEndBorder = true;
        }
        public override void RestoreDefaultPushOptions() {
            PushStartBorder = _SavedPushStartBorder;
            PushEndBorder = _SavedPushEndBorder;
        }

        public override void Execute() {
            Execute(null);
        }
        public override void Execute(DocChangeContext context) {
            if (!CanBeExecuted())
                return;
            // For the edit itself the start point is made not pushable and the end point pushable,
            // whatever the configured flags; UpdatePushOptions in the finally block reapplies the
            // configured flags even if the edit throws.
            _StartPos.SetOption(EditPointOptions.Pushable, false);
            _EndPos.SetOption(EditPointOptions.Pushable, true);
            // The range is taken from the current positions of the edit points rather than from
            // _Range.
            SourceRange range = new SourceRange(_StartPos.ToSourcePoint(), _EndPos.ToSourcePoint());
            range = range.LogicalRange;
            try {
                if (!UseTextExpansion)
                    Parent.Document.SetText(range, NewText);
                else {
                    Parent.Document.DeleteText(range);
                    SolriNex.TextExpansions.Insert(Parent.Document, range.Start, NewText);
                }
            } finally {
                UpdatePushOptions();
            }
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public virtual void AddFileChanges(FileChangeCollection fileChanges, DocChangeContext context) {
            if (!CanFormFileChange())
                return;
            // Uses the Range getter, so the FileChange gets the position refreshed from the edit
            // points when they have moved.
            FileChange fileChange = new FileChange(Parent.DocumentFullName, Range, NewText);
            fileChange.Data = _Weight;
            fileChange.Order = _Weight;
            fileChanges.Add(fileChange);
        }
        #endregion

        private bool RangeIsValid {
            get {
                // For changes on disc the stored range is trusted whenever it is non-empty;
                // otherwise both edit points must still sit exactly at its ends.
                if (Parent.IsDiscChange)
                    return !_Range.IsEmpty;
                return _StartPos != null && _EndPos != null &&
                    _StartPos.ToSourcePoint() == _Range.Start && _EndPos.ToSourcePoint() == _Range.End;
            }
        }
        internal int Weight {
            get { return _Weight; }
            set { _Weight = value; }
        }

		public SourceRange Range 
		{
			get { 
                if (RangeIsValid)
                    return _Range;
                UpdateRange();
                return _Range;
            }
			set { 
                // Setting an equal range does nothing and leaves the edit points in place.
                if (_Range.Start == value.Start && _Range.End == value.End)
                    return;
                _Range = value;
                UpdatePoints(_Range);
            }
		}
		public string NewText
		{
			get { return _NewText; }
			set 
			{
				if (_NewText == value)
					return;
				_NewText = value;
			}
		}

        public ArrayList ChangedLinkLists { get { return _ChangedLinkLists; } }
        public bool UseTextExpansion {
            get { return _UseTextExpansion; }
            set { _UseTextExpansion = value; }
        }
        public bool PushStartBorder {
            get { return _PushStartBorder; }
            set {
                _PushStartBorder = value;
                UpdatePushOptions();
            }
        }
        public bool PushEndBorder {
            get { return _PushEndBorder; }
            set {
                _PushEndBorder = value;
                UpdatePushOptions();
            }
        }
    }
}
