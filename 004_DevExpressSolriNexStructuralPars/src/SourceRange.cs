namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The range of source text a full-tree element takes, from Start to End. Empty is the default
	/// range.
	/// </summary>
	public struct SourceRange {
		public static readonly SourceRange Empty = new SourceRange();
		private SourcePoint _Start;
		private SourcePoint _End;
		public SourceRange(SourcePoint start, SourcePoint end) {
			_Start = start;
			_End = end;
		}
		public SourceRange(SourceRange range)
			: this(range.Start, range.End) {
		}
		public SourceRange(int startLine, int startOffset, int endLine, int endOffset)
			: this(new SourcePoint(startLine, startOffset), new SourcePoint(endLine, endOffset)) {
		}
		/// <summary>
		/// The empty range at one point (line, offset).
		/// </summary>
		public SourceRange(int line, int offset)
			: this(new SourcePoint(line, offset), new SourcePoint(line, offset)) {
		}
		public SourcePoint Start { get { return _Start; } set { _Start = value; } }
		public SourcePoint End { get { return _End; } set { _End = value; } }
		public bool IsEmpty { get { return _Start.IsEmpty && _End.IsEmpty; } }
		/// <summary>
		/// True when range lies inside this range, ends included.
		/// </summary>
		public bool Contains(SourceRange range) {
			return !(range.Start < _Start) && !(_End < range.End);
		}
		/// <summary>
		/// The same range, not bound to the file (an element's location in lite form).
		/// </summary>
		public static implicit operator TextRange(SourceRange range) {
			return new TextRange(range.Start, range.End);
		}
		/// <summary>
		/// The range in the file's own lines and offsets; the tree maps no range from generated code
		/// back to its source, so it is the range itself.
		/// </summary>
		public SourceRange LogicalRange { get { return this; } }
		/// <summary>
		/// The range, read in a text that starts at line 1, offset 1, moved to where that text stands in the
		/// document (from the point given).
		/// </summary>
		public SourceRange RestoreToDocument(SourcePoint point) {
			return new SourceRange(RestoreToDocument(_Start, point), RestoreToDocument(_End, point));
		}
		static SourcePoint RestoreToDocument(SourcePoint relative, SourcePoint point) {
			if (relative.Line <= 1)
				return new SourcePoint(point.Line, point.Offset + relative.Offset - 1);
			return new SourcePoint(point.Line + relative.Line - 1, relative.Offset);
		}
		/// <summary>
		/// This range ends before range starts (a range ending at its start does not).
		/// </summary>
		public bool EndsBefore(SourceRange range) {
			return _End < range.Start;
		}
		public bool StartsAfter(SourceRange range) {
			return range.End < _Start;
		}
		public bool Contains(SourcePoint point) {
			return !(point < _Start) && !(_End < point);
		}
		/// <summary>
		/// The earlier of the two ends (a range may be given end first, as a selection made backwards).
		/// </summary>
		public SourcePoint Top { get { return _End < _Start ? _End : _Start; } }
		/// <summary>
		/// The later of the two ends.
		/// </summary>
		public SourcePoint Bottom { get { return _End < _Start ? _Start : _End; } }
		/// <summary>
		/// The number of lines the range touches (1 for a range inside one line).
		/// </summary>
		public int Height { get { return Bottom.Line - Top.Line + 1; } }
		public int LineCount { get { return Height; } }
		/// <summary>
		/// True when the range starts where it ends.
		/// </summary>
		public bool IsPoint { get { return _Start == _End; } }
		public bool Contains(int line, int offset) {
			return Contains(new SourcePoint(line, offset));
		}
		public bool EndsBefore(int line, int offset) {
			return _End < new SourcePoint(line, offset);
		}
		public bool StartsAfter(int line, int offset) {
			return new SourcePoint(line, offset) < _Start;
		}
		/// <summary>
		/// True when the two ranges share a point (touching ends included).
		/// </summary>
		public bool IntersectsWith(SourceRange range) {
			return !(range.Bottom < Top) && !(Bottom < range.Top);
		}
		/// <summary>
		/// The range from the earlier start to the later end of the two.
		/// </summary>
		public static SourceRange Union(SourceRange a, SourceRange b) {
			return new SourceRange(a.Top < b.Top ? a.Top : b.Top, b.Bottom < a.Bottom ? a.Bottom : b.Bottom);
		}
		public static bool operator ==(SourceRange a, SourceRange b) {
			return a._Start == b._Start && a._End == b._End;
		}
		public static bool operator !=(SourceRange a, SourceRange b) {
			return !(a == b);
		}
		public override bool Equals(object obj) {
			return obj is SourceRange && this == (SourceRange)obj;
		}
		public override int GetHashCode() {
			return _Start.GetHashCode() * 397 ^ _End.GetHashCode();
		}
	}
}
