/*
 * Describes a selection change in a text view: the old and new ranges, which end holds the anchor,
 * and a set of reason flags. Instances are filled by the constructor or SetValues and emptied by
 * ClearValues, which sets both ranges to SourceRange.Empty and the reason to Unknown.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The values are bit flags, so reasons combine and are tested with bitwise AND;
	/// MultipleCursorChange is 6, which covers both creation (2) and deletion (4).
	/// </summary>
	[Flags()]
	public enum SelectionChangedReason
	{
		Unknown = 0,
		Navigation = 1,
		MultipleCursorCreation = 2,
		MultipleCursorDeletion = 4,
		MultipleCursorChange = MultipleCursorCreation | MultipleCursorDeletion
	}

	public sealed class SelectionChangedEventArgs : EventArgs
	{
		TextView _TextView;
		SourceRange _OldRange;
		SourceRange _NewRange;
		bool _AnchorIsAtStart;
		SelectionChangedReason _Reason;
		internal SelectionChangedEventArgs() : base()
		{
			ClearValues();
		}
		internal SelectionChangedEventArgs(TextView view, SourceRange oldRange, SourceRange newRange, bool anchorIsAtStart, SelectionChangedReason reason) : base()
		{
			SetValues(view, oldRange, newRange, anchorIsAtStart, reason);
		}
		internal void ClearValues()
		{
			_TextView = null;
			_OldRange = SourceRange.Empty;
			_NewRange = SourceRange.Empty;
			_AnchorIsAtStart = false;
			_Reason = SelectionChangedReason.Unknown;
		}
		internal void SetValues(TextView view, SourceRange oldRange, SourceRange newRange, bool anchorIsAtStart, SelectionChangedReason reason)
		{
			_TextView = view;
			_OldRange = oldRange;
			_NewRange = newRange;
			_AnchorIsAtStart = anchorIsAtStart;
			_Reason = reason;
		}
		public TextView TextView { get { return _TextView; } }
		public SourceRange OldRange { get { return _OldRange; } }
		public SourceRange NewRange { get { return _NewRange; } }
		public bool AnchorIsAtStart { get { return _AnchorIsAtStart; } }
		/// <summary>
		/// Both properties derive from the single stored flag, so exactly one of AnchorIsAtStart
		/// and AnchorIsAtEnd is true.
		/// </summary>
		public bool AnchorIsAtEnd { get { return !_AnchorIsAtStart; } }
		public SelectionChangedReason Reason { get { return _Reason; } }
	}
}
