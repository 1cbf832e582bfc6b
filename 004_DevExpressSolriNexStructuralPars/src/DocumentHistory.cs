using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The insertions and deletions made in a document's text, in order, so that a position read before them can
	/// be moved to where its text stands now.
	/// </summary>
	public class DocumentHistory {
		struct Change {
			public bool IsInsertion;
			public SourceRange Range;
		}
		readonly List<Change> _Changes = new List<Change>();
		int _Generation;

		/// <summary>
		/// Text was inserted; the range is where the new text stands.
		/// </summary>
		public void Insert(SourceRange range) {
			_Changes.Add(new Change { IsInsertion = true, Range = range });
		}
		/// <summary>
		/// Text was deleted; the range is where it stood.
		/// </summary>
		public void Delete(SourceRange range) {
			_Changes.Add(new Change { IsInsertion = false, Range = range });
		}
		public void Clear() {
			_Changes.Clear();
			_Generation++;
		}
		/// <summary>
		/// The history as it stands now: positions read now are later moved through the changes made after it.
		/// </summary>
		public DocumentHistorySlice Current {
			get { return new DocumentHistorySlice(this, _Generation, _Changes.Count); }
		}
		/// <summary>
		/// The point moved through the changes made since the given count of changes (none when the history was
		/// cleared since).
		/// </summary>
		internal SourcePoint UpdatePoint(SourcePoint point, int generation, int fromChange) {
			if (generation != _Generation)
				return point;
			for (int i = fromChange; i < _Changes.Count; i++)
				point = Move(point, _Changes[i]);
			return point;
		}
		/// <summary>
		/// The ranges that texts of the given lengths take when each replaces its range of the old text (the ranges
		/// in the old text's positions, the new texts on one line each).
		/// </summary>
		public SourceRange[] UpdateRanges(SourceRange[] ranges, int[] lengths) {
			if (ranges == null || lengths == null)
				return null;
			SourceRange[] newRanges = new SourceRange[Math.Min(ranges.Length, lengths.Length)];
			for (int i = 0; i < newRanges.Length; i++)
				newRanges[i] = new SourceRange(ranges[i].Start, new SourcePoint(ranges[i].Start.Line, ranges[i].Start.Offset + lengths[i]));
			return UpdateRanges(ranges, newRanges);
		}
		/// <summary>
		/// Where the new texts stand once all are in: each new range is where its text went when it replaced its old
		/// range (both in the positions before the replacements that come earlier in the text).
		/// </summary>
		public SourceRange[] UpdateRanges(SourceRange[] oldRanges, SourceRange[] newRanges) {
			if (oldRanges == null || newRanges == null)
				return null;
			int count = Math.Min(oldRanges.Length, newRanges.Length);
			int[] order = new int[count];
			for (int i = 0; i < count; i++)
				order[i] = i;
			Array.Sort(order, (a, b) => oldRanges[a].Start == oldRanges[b].Start ? a - b : oldRanges[a].Start < oldRanges[b].Start ? -1 : 1);
			SourceRange[] result = new SourceRange[count];
			int firstChange = _Changes.Count;
			foreach (int i in order) {
				SourcePoint start = UpdatePoint(oldRanges[i].Start, _Generation, firstChange);
				SourcePoint end = UpdatePoint(oldRanges[i].End, _Generation, firstChange);
				Delete(new SourceRange(start, end));
				SourceRange newRange = newRanges[i];
				int lines = newRange.End.Line - newRange.Start.Line;
				SourcePoint newEnd = lines == 0
					? new SourcePoint(start.Line, start.Offset + newRange.End.Offset - newRange.Start.Offset)
					: new SourcePoint(start.Line + lines, newRange.End.Offset);
				SourceRange inserted = new SourceRange(start, newEnd);
				Insert(inserted);
				result[i] = inserted;
			}
			return result;
		}

		// An insertion pushes what stands at or after its start; a deletion pulls what stands after it back to
		// its start, and what stood inside it to its start.
		static SourcePoint Move(SourcePoint point, Change change) {
			SourcePoint start = change.Range.Start;
			SourcePoint end = change.Range.End;
			int lines = end.Line - start.Line;
			if (change.IsInsertion) {
				if (point < start)
					return point;
				if (point.Line == start.Line)
					return new SourcePoint(point.Line + lines, point.Offset - start.Offset + end.Offset);
				return new SourcePoint(point.Line + lines, point.Offset);
			}
			if (!(start < point))
				return point;
			if (point < end)
				return start;
			if (point.Line == end.Line)
				return new SourcePoint(start.Line, point.Offset - end.Offset + start.Offset);
			return new SourcePoint(point.Line - lines, point.Offset);
		}
	}
	/// <summary>
	/// A place in a document's history: a position read there is moved to where its text stands now.
	/// </summary>
	public class DocumentHistorySlice {
		readonly DocumentHistory _History;
		readonly int _Generation;
		readonly int _ChangeCount;

		public DocumentHistorySlice(DocumentHistory history, int generation, int changeCount) {
			_History = history;
			_Generation = generation;
			_ChangeCount = changeCount;
		}
		public SourcePoint UpdatePoint(SourcePoint point) {
			return _History.UpdatePoint(point, _Generation, _ChangeCount);
		}
		public SourceRange UpdateRange(SourceRange range) {
			return new SourceRange(UpdatePoint(range.Start), UpdatePoint(range.End));
		}
	}
}
