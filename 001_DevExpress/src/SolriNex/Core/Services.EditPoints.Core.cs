/*
 * Keeps edit points in step with text edits by listening to text-change events. InitializeService
 * creates an EditPointManager and subscribes five handlers, and FinalizeService unsubscribes them
 * and disposes the manager. The preliminary commit handler records the commit flags and range, and
 * the final commit handler clears them. Between those two, the post-text-changed handler uses that
 * range, or the documents' Formatting flag, to choose either the formatting corrections or the
 * plain deletion and insertion handling, and then it refreshes coordinates. Around replacements,
 * the buffer-changing handler stores storing-enabled edit points in the deleted range while
 * formatting, and the buffer-changed handler restores the ones that were stored.
 */
using System;
using System.Collections;
using System.ComponentModel;

using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.ZenmeRix.TextBuffers;

namespace DevExpress.SolriNex.Core
{
	public class EditPointServices:
		Service
	{
		/// <summary>
		/// Exists only between InitializeService and FinalizeService; every New and CreateEditPoint
		/// overload dereferences it, so they must only be called while the service is initialized.
		/// </summary>
		EditPointManager _Manager;
		TextCommitFlags  _CommitFlags;
		/// <summary>
		/// Non-empty only between a preliminary and a final text change commit; ehPostTextChanged
		/// treats a non-empty value the same as document formatting.
		/// </summary>
		SourceRange      _Range;

		protected internal override void InitializeService(InitializeCause cause)
		{
			_Manager = new EditPointManager();

			// FinalizeService removes these with fresh delegates of the same methods, which works
			// because delegate removal matches on target and method.
			EventNexus.PreliminaryTextChangeCommit += new TextChangeCommitEventHandler(ehPreliminaryTextChangeCommit);
			EventNexus.PostTextChanged             += new TextChangedEventHandler(ehPostTextChanged);
			EventNexus.FinalTextChangeCommit       += new TextChangeCommitEventHandler(ehFinalTextChangeCommit);
			EventNexus.TextBufferChanging          += new TextBufferChangingEventHandler(ehTextBufferChanging);
			EventNexus.TextBufferChanged           += new TextBufferChangedEventHandler(ehTextBufferChanged);
		}

		protected internal override void FinalizeService(FinalizeCause cause)
		{
			EventNexus.PreliminaryTextChangeCommit -= new TextChangeCommitEventHandler(ehPreliminaryTextChangeCommit);
			EventNexus.PostTextChanged             -= new TextChangedEventHandler(ehPostTextChanged);
			EventNexus.FinalTextChangeCommit       -= new TextChangeCommitEventHandler(ehFinalTextChangeCommit);
			EventNexus.TextBufferChanging          -= new TextBufferChangingEventHandler(ehTextBufferChanging);
			EventNexus.TextBufferChanged           -= new TextBufferChangedEventHandler(ehTextBufferChanged);

			_Manager.Dispose();
			_Manager = null;
		}

		protected internal override string Name
		{
			get { return "EditPoints"; }
		}

		/// <summary>
		/// Ends the commit window, so later text changes take the plain deletion and insertion path
		/// unless formatting is active.
		/// </summary>
		void ehFinalTextChangeCommit(TextChangeCommitEventArgs e)
		{
			_CommitFlags = 0;
			_Range       = SourceRange.Empty;
		}

		/// <summary>
		/// Opens the commit window that ehPostTextChanged checks through _Range.
		/// </summary>
		void ehPreliminaryTextChangeCommit(TextChangeCommitEventArgs e)
		{
			_CommitFlags = e.Flags;
			_Range = e.Range;
		}

		/// <summary>
		/// Replacements always go to TextDeleted. Deletions and insertions go to the formatting
		/// corrections while a commit is in progress or formatting runs, and to the plain handlers
		/// otherwise. Coordinates of every affected point are refreshed last, whichever branch ran.
		/// </summary>
		void ehPostTextChanged(TextChangedEventArgs e)
		{
			if(e.TextDocument == null)
			{
				Log.SendStackTrace(ImageType.Error, "Edit Point Monitor: TextChangedEventArgs.TextDocumnet is null.");
				return;
			}

			EditPoint[] editPoints = GetAffectedEditPoints(e);

			// No edit points on the affected lines means nothing to move, dispose or refresh.
			if(editPoints.Length == 0)
				return;

			switch(e.ChangeType)
			{
				case TextChangeType.Deletion:
					if(_Range != SourceRange.Empty || SolriNex.Documents.Formatting)
						CorrectVBFormatingOnDeletion(e, editPoints);
					else
						TextDeleted(editPoints, e);
					break;

				case TextChangeType.Replacement:
					TextDeleted(editPoints, e);
					break;

				case TextChangeType.Insertion:
					if(_Range != SourceRange.Empty || SolriNex.Documents.Formatting)
						CorrectVBFormattingOnInsertion(e, editPoints);
					else
						TextInserted(editPoints, e);
					break;
			}

			UpdateCoordinates(editPoints);
		}

		/// <summary>
		/// Runs before a replacement is applied, and only while formatting and when the settings
		/// report no restorable line markers, so edit points can be stored before their text is
		/// replaced.
		/// </summary>
		void ehTextBufferChanging(TextBufferChangingEventArgs ea)
		{
			if(ea.TextChangeType != TextChangeType.Replacement)
				return;

			if(!SolriNex.Documents.Formatting)
				return;

			if(SolriNex.VSSettings.HasRestorableLineMarkers)
				return;

			SaveEditPoints(ea.TextBuffer, ea.DeletionRange);
		}

		/// <summary>
		/// Does not check Formatting; GetStoringEditPoints is asked for stored points only, so
		/// points that were never saved by ehTextBufferChanging are left alone.
		/// </summary>
		void ehTextBufferChanged(TextBufferChangedEventArgs ea)
		{
			if(ea.TextChangeType != TextChangeType.Replacement)
				return;

			if(SolriNex.VSSettings.HasRestorableLineMarkers)
				return;

			RestoreEditPoints(ea.TextBuffer, ea.DeletionRange);
		}

		void CorrectVBFormattingOnInsertion(TextChangedEventArgs e, EditPoint[] editPoints)
		{
			if(editPoints == null)
				return;

			string insertedText = e.TextDocument.GetText(e.Insertion);
			bool emptyInsertion = insertedText.Trim().Length == 0;

			int count = editPoints.Length;
			for(int i = 0; i < count; i++)
			{
				EditPoint point = editPoints[i];

				if(point == null)
					continue;

				if(point.ToRecentSourcePoint() != e.Insertion.Start)
					continue;

				if(emptyInsertion || point.IsPushable)
					point.Move(e.Insertion.End);
			}
		}

		/// <summary>
		/// Points sitting at the end of the deleted range are pulled back to its start instead of
		/// being disposed. Example: deleting (5,4) to (5,8) moves a point at (5,8) to (5,4).
		/// </summary>
		void CorrectVBFormatingOnDeletion(TextChangedEventArgs e, EditPoint[] editPoints)
		{
			if(editPoints == null || editPoints.Length == 0)
				return;

			int count = editPoints.Length;
			for(int i = 0; i < count; i++)
			{
				EditPoint point = editPoints[i];

				if(point == null)
					continue;
				if(point.ToRecentSourcePoint() != e.Deletion.End)
					continue;

                point.Move(e.Deletion.Start);
			}
		}

		/// <summary>
		/// A change confined to a single line (height 1) narrows the lookup to points recently on
		/// that line, and anything taller returns every edit point in the document. A replacement
		/// qualifies only when both the deleted and inserted ranges are one line high, and then it
		/// uses the deletion's top line.
		/// </summary>
		EditPoint[] GetAffectedEditPoints(TextChangedEventArgs e)
		{
			TextDocument d = e.TextDocument;
			SourceRange i  = e.Insertion;
			SourceRange del = e.Deletion;

			int line = -1;

			if(e.ChangeType == TextChangeType.Insertion && i.Height == 1)
				line = i.Top.Line;
			else if(e.ChangeType == TextChangeType.Deletion && del.Height == 1)
				line = del.Top.Line;
			else if(e.ChangeType == TextChangeType.Replacement && del.Height == 1 && i.Height == 1)
				line = e.Deletion.Top.Line;

			if(line >= 0)
				return d.GetRecentEditPoints(line);
			else
				return d.GetAllEditPoints();
		}

		/// <summary>
		/// Skips disposed points because TextDeleted may have disposed some of them earlier in the
		/// same change.
		/// </summary>
		void UpdateCoordinates(EditPoint[] editPoints)
		{
			if(editPoints == null)
				return;

			int count = editPoints.Length;
			for(int c = 0; c < count; c++)
			{
				EditPoint point = editPoints[c];
				if(point == null)
					continue;
				if(point.IsDisposed)
					continue;

				point.UpdateCoordinates();
			}
		}

		void FinalTextChange(TextChangedEventArgs e) {}

		void PreliminaryTextChange(TextChangedEventArgs e) {}

		/// <summary>
		/// A one-character deletion within a single line returns early, so no point is disposed for
		/// it. Example: removing offsets 7 to 8 gives a difference of 1. Otherwise, a point that
		/// was just restored has its restored mark cleared once instead of being disposed, and a
		/// deletable point inside the deleted range is disposed.
		/// </summary>
		void TextDeleted(EditPoint[] points, TextChangedEventArgs e)
		{
			if(e.Deletion.Start.Line == e.Deletion.End.Line && e.Deletion.End.Offset - e.Deletion.Start.Offset == 1)
				return;

			for(int i = 0; i < points.Length; i++)
			{
				EditPoint point = points[i];

				if(point == null)
					continue;

				if(point.UseStoring && point.IsRestored)
				{
					point.IsRestored = false;
				}
				else if(point.IsDeletable)
				{
					if(e.Deletion.Contains(point.RecentLine, point.RecentOffset))
						point.Dispose();
				}
			}
		}

		/// <summary>
		/// Only pushable points exactly at the insertion start are reset to its end, so text typed
		/// at a point ends up before it. Other points are left for UpdateCoordinates.
		/// </summary>
		void TextInserted(EditPoint[] points, TextChangedEventArgs e)
		{
			for(int i = 0; i < points.Length; i++)
			{
				EditPoint point = points[i];

				if(point == null)
					continue;
				if(!point.IsPushable)
					continue;

				if(point.ToRecentSourcePoint() != e.Insertion.Start)
					continue;

				point.ResetCoordinates(e.Insertion.End);
			}
		}

		void FixEndPointReplace(EditPoint[] points, TextChangedEventArgs e)
		{
			for(int i = 0; i < points.Length; i++)
			{
				EditPoint point = points[i];
				SourcePoint prevSourcePoint = point.ToSourcePoint();

				point.UpdateCoordinates();

				SourcePoint curSourcePoint = point.ToSourcePoint();
				if(prevSourcePoint == curSourcePoint)
					continue;

				if(point == null)
					continue;

				if(!e.Insertion.Contains(point.ToRecentSourcePoint()))
					continue;

				if(point.ToRecentSourcePoint() == e.Insertion.Start)
					continue;

				point.ResetCoordinates(e.Insertion.End);
			}
		}

		/// <summary>
		/// Returns null for a null document, an empty range or no points in range, so callers check
		/// for null as well as for length. The flag picks current positions when saving and recent
		/// positions when restoring. checkStored keeps only points that were actually stored.
		/// </summary>
		EditPoint[] GetStoringEditPoints(TextDocument document, SourceRange range, bool useCurrentPoints, bool checkStored)
		{
			if(document == null || range.IsEmpty)
				return null;

			EditPoint[] points = null;
			if(useCurrentPoints)
				points = document.GetCurrentEditPoints(range);
			else
				points = document.GetRecentEditPoints(range);

			if(points == null || points.Length == 0)
				return null;

			ArrayList editPoints = new ArrayList();

			for(int i = 0; i < points.Length; i++)
			{
				EditPoint point = points[i];
				if(point == null)
					continue;

				if(!point.UseStoring)
					continue;

				if(checkStored && !point.WasStored)
					continue;

				editPoints.Add(point);
			}

			return (EditPoint[])editPoints.ToArray(typeof(EditPoint));
		}

		/// <summary>
		/// Marks the source cache as changed and the parse state as out of sync first, so
		/// ParseIfTextChanged sees the document as needing a parse before points are stored or
		/// restored.
		/// </summary>
		void ParseDocument(TextDocument document)
		{
			document.SourceModelCache.TextChanged = true;

			document.ParseState = DocumentParseState.OutOfSyncDueToUncommittedTextChanges;
			SolriNex.Source.ParseIfTextChanged(document);
		}

		/// <summary>
		/// The document is found by the buffer's full name and must allow edit point restoring. The
		/// parse runs only when at least one point will be stored.
		/// </summary>
		void SaveEditPoints(ITextBuffer buffer, SourceRange range)
		{
			if(buffer == null || range.IsEmpty)
				return;

			TextDocument document = SolriNex.Documents.Get(buffer.FullName) as TextDocument;
			if(document == null)
				return;

			if(!document.CanRestoreEditPoints)
				return;

			EditPoint[] storingEditPoints = GetStoringEditPoints(document, range, true, false);

			if(storingEditPoints == null || storingEditPoints.Length == 0)
				return;

			ParseDocument(document);

			int count = storingEditPoints.Length;
			for(int i = 0; i < count; i++)
				storingEditPoints[i].Store();
		}

		/// <summary>
		/// A point that fails to restore has storing turned off, so later saves skip it and
		/// TextDeleted no longer treats it as restored.
		/// </summary>
		void RestoreEditPoints(ITextBuffer buffer, SourceRange range)
		{
			if(buffer == null || range.IsEmpty)
				return;

			TextDocument document = SolriNex.Documents.Get(buffer.FullName) as TextDocument;
			if(document == null)
				return;

			if(!document.CanRestoreEditPoints)
				return;

			EditPoint[] storingEditPoints = GetStoringEditPoints(document, range, false, true);

			if(storingEditPoints == null || storingEditPoints.Length == 0)
				return;

			ParseDocument(document);

			int count = storingEditPoints.Length;
			for(int i = 0; i < count; i++)
			{
				EditPoint point = storingEditPoints[i];

				if(!point.Restore())
				{
					point.UseStoring = false;
				}
			}
		}

		/// <summary>
		/// Collects the points currently at from, then moves each of them to to.
		/// </summary>
		internal void MoveAllEditPoints(TextDocument document, SourcePoint from, SourcePoint to)
		{
			EditPoint[] points = document.GetCurrentEditPoints(from);

			foreach(EditPoint point in points)
				point.Move(to);
		}

		internal void MoveEditPoints(EditPoint[] points, SourcePoint to)
		{
			if(points == null)
				return;

			foreach(EditPoint point in points)
				point.Move(to);
		}

		/// <summary>
		/// Overloads that take no pushable argument pass false, so those points stay put when text
		/// is inserted at their position. Named and unnamed forms differ only in the manager
		/// request they make.
		/// </summary>
		public EditPoint New(TextDocument document, int line, int offset, bool pushable, string name)
		{
			EditPoint result = _Manager.RequestEditPoint(document, line, offset, name);
			result.IsPushable = pushable;
			return result;
		}

		public EditPoint New(TextDocument document, int line, int offset, bool pushable)
		{
			EditPoint result = _Manager.RequestEditPoint(document, line, offset);
			result.IsPushable = pushable;
			return result;
		}

		public EditPoint New(TextDocument document, int line, int offset, string name)
		{
			return New(document, line, offset, false, name);
		}

		public EditPoint New(TextDocument document, int line, int offset)
		{
			return New(document, line, offset, false);
		}

		/// <summary>
		/// Same as the line and offset forms, but the location is given as a single position value.
		/// </summary>
		public EditPoint New(TextDocument document, int position, bool pushable, string name)
		{
			EditPoint result = _Manager.RequestEditPoint(document, position, name);
			result.IsPushable = pushable;
			return result;
		}

		public EditPoint New(TextDocument document, int position, bool pushable)
		{
			EditPoint result = _Manager.RequestEditPoint(document, position);
			result.IsPushable = pushable;
			return result;
		}

		public EditPoint New(TextDocument document, int position, string name)
		{
			return New(document, position, false, name);
		}

		public EditPoint New(TextDocument document, int position)
		{
			return New(document, position, false);
		}

		/// <summary>
		/// Same as the other New forms, but the location is given as a SourcePoint.
		/// </summary>
		public EditPoint New(TextDocument document, SourcePoint point, bool pushable, string name)
		{
			EditPoint result = _Manager.RequestEditPoint(document, point, name);
			result.IsPushable = pushable;
			return result;
		}

		public EditPoint New(TextDocument document, SourcePoint point, bool pushable)
		{
			EditPoint result = _Manager.RequestEditPoint(document, point);
			result.IsPushable = pushable;
			return result;
		}

		public EditPoint New(TextDocument document, SourcePoint point, string name)
		{
			return New(document, point, false, name);
		}

		public EditPoint New(TextDocument document, SourcePoint point)
		{
			return New(document, point, false);
		}

		/// <summary>
		/// Behaves like the matching New overload, but the name comes before pushable in the
		/// parameter list.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, int line, int offset, string name, bool pushable)
		{
			EditPoint result = _Manager.RequestEditPoint(textDoc, line, offset, name);
			result.IsPushable = pushable;
			return result;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, int line, int offset, string name)
		{
			return CreateEditPoint(textDoc, line, offset, name, false);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, int line, int offset, bool pushable)
		{
			EditPoint result = _Manager.RequestEditPoint(textDoc, line, offset);
			result.IsPushable = pushable;
			return result;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, int line, int offset)
		{
			return CreateEditPoint(textDoc, line, offset, false);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, int position, string name, bool pushable)
		{
			EditPoint result = _Manager.RequestEditPoint(textDoc, position, name);
			result.IsPushable = pushable;
			return result;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, int position, string name)
		{
			return CreateEditPoint(textDoc, position, name, false);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, int position, bool pushable)
		{
			EditPoint result = _Manager.RequestEditPoint(textDoc, position);
			result.IsPushable = pushable;
			return result;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, int position)
		{
			return CreateEditPoint(textDoc, position, false);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, SourcePoint point, string name, bool pushable)
		{
			EditPoint result = _Manager.RequestEditPoint(textDoc, point, name);
			result.IsPushable = pushable;
			return result;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, SourcePoint point, string name)
		{
			return CreateEditPoint(textDoc, point, name, false);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, SourcePoint point, bool pushable)
		{
			EditPoint result = _Manager.RequestEditPoint(textDoc, point);
			result.IsPushable = pushable;
			return result;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.EditPoints.New")]
		public EditPoint CreateEditPoint(TextDocument textDoc, SourcePoint point)
		{
			return CreateEditPoint(textDoc, point, false);
		}

		/// <summary>
		/// Hidden from IntelliSense, and null outside the initialized lifetime of the service.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public EditPointManager Manager
		{
			get { return _Manager; }
		}
	}
}
