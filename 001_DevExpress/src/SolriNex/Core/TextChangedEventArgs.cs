/*
 * Turns an editor line change, or a pair of ranges, into a deletion range, an insertion range and
 * a change type. Both ranges share the change's start; the deletion ends at the old end and the
 * insertion at the new end. SetChangeType then classifies the pair by which of the two ranges are
 * empty. EditTag is extra data for handlers and is not touched by SetValues or ClearValues.
 */
using System;
using Microsoft.VisualStudio.TextManager.Interop;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class TextChangedEventArgs : EventArgs
	{
		private TextChangeType _ChangeType;
		private SourceRange _Deletion;
		private SourceRange _Insertion;
		private TextDocument _TextDocument;
		private object _EditTag;

		internal TextChangedEventArgs() : base()
		{
			ClearValues();
		}

		internal TextChangedEventArgs(TextDocument textDoc, TextLineChange change) : base()
		{
			SetValues(textDoc, change);
		}

		/// <summary>
		/// A range is collapsed when its start equals its end, meaning no text on that side of the
		/// change.
		/// </summary>
		private bool IsRangeCollapsed(SourceRange range)
		{
			bool result = range.Start == range.End;
			return result;
		}
		/// <summary>
		/// Must run after both ranges are assigned. Deletion (3,5)-(3,5) with insertion (3,5)-(4,1)
		/// gives Insertion; deletion (3,5)-(3,9) with a collapsed insertion gives Deletion; if both
		/// are non-empty the result is Replacement.
		/// </summary>
		private void SetChangeType()
		{
			bool deletionIsCollapsed = IsRangeCollapsed(_Deletion);
			bool insertionIsCollapsed = IsRangeCollapsed(this.Insertion);
			if ((!deletionIsCollapsed) && (!insertionIsCollapsed))
				_ChangeType = TextChangeType.Replacement;
			else if (!insertionIsCollapsed)
				_ChangeType = TextChangeType.Insertion;
			else if (!deletionIsCollapsed)
				_ChangeType = TextChangeType.Deletion;
			else
				_ChangeType = TextChangeType.None;
		}

		internal void SetValues(TextDocument textDoc, TextLineChange change)
		{
			_TextDocument = textDoc;
			// Adds one to each zero-based TextLineChange value to get one-based positions.
			_Deletion = new SourceRange(change.iStartLine + 1, change.iStartIndex + 1, change.iOldEndLine + 1, change.iOldEndIndex + 1);
			_Insertion = new SourceRange(change.iStartLine + 1, change.iStartIndex + 1, change.iNewEndLine + 1, change.iNewEndIndex + 1);
			SetChangeType();
		}

		internal void ClearValues()
		{
			_ChangeType = TextChangeType.None;
			_TextDocument = null;
			_Deletion = SourceRange.Empty;
			_Insertion = SourceRange.Empty;
		}

		public override string ToString()
		{
			switch (_ChangeType)
			{
				case TextChangeType.Deletion:
					return string.Format("Deletion = {0}, in {1}", _Deletion, _TextDocument.Name);
				case TextChangeType.Insertion:
					return string.Format("Insertion = {0}, in {1}", Insertion, _TextDocument.Name);
				case TextChangeType.Replacement:
					return string.Format("Deletion = {0}, Insertion = {1}, in {2}", _Deletion, Insertion, _TextDocument.Name);
				default:
					return string.Format("No text change, in {0}", _TextDocument.Name);
			}
		}

		public void SetValues(TextDocument textDoc, SourceRange oldRange, SourceRange newRange)
		{
			_TextDocument = textDoc;
			_Deletion = oldRange;
			_Insertion = newRange;
			SetChangeType();
		}
		public TextChangeType ChangeType { get { return _ChangeType; } }
		public SourceRange Deletion { get { return _Deletion; } }
		public SourceRange Insertion { get { return _Insertion; } }
		public TextDocument TextDocument { get { return _TextDocument; } }
		public object EditTag
		{
			get { return _EditTag; }
			set { _EditTag = value; }
		}
	}
}
