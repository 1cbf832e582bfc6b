namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The range of source text a full-tree element takes, from Start to End. Empty is the default
	/// range.
	/// </summary>
	public struct SourceRange {
		public static readonly SourceRange Empty = new SourceRange();
		/// <summary>
		/// The ends are fields, so that a caller moves an end of its own range in place (range.End.Offset += n).
		/// </summary>
		public SourcePoint Start;
		public SourcePoint End;
		public SourceRange(SourcePoint start, SourcePoint end) {
			Start = start;
			End = end;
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
		public bool IsEmpty { get { return Start.IsEmpty && End.IsEmpty; } }
		/// <summary>
		/// True when range lies inside this range, ends included.
		/// </summary>
		public bool Contains(SourceRange range) {
			return !(range.Start < Start) && !(End < range.End);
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
			return new SourceRange(RestoreToDocument(Start, point), RestoreToDocument(End, point));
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
			return End < range.Start;
		}
		public bool StartsAfter(SourceRange range) {
			return range.End < Start;
		}
		public bool Contains(SourcePoint point) {
			return !(point < Start) && !(End < point);
		}
		/// <summary>
		/// The earlier of the two ends (a range may be given end first, as a selection made backwards).
		/// </summary>
		public SourcePoint Top { get { return End < Start ? End : Start; } }
		/// <summary>
		/// The later of the two ends.
		/// </summary>
		public SourcePoint Bottom { get { return End < Start ? Start : End; } }
		/// <summary>
		/// The number of lines the range touches (1 for a range inside one line).
		/// </summary>
		public int Height { get { return Bottom.Line - Top.Line + 1; } }
		public int LineCount { get { return Height; } }
		/// <summary>
		/// True when the range starts where it ends.
		/// </summary>
		public bool IsPoint { get { return Start == End; } }
		public bool Contains(int line, int offset) {
			return Contains(new SourcePoint(line, offset));
		}
		public bool EndsBefore(int line, int offset) {
			return End < new SourcePoint(line, offset);
		}
		public bool StartsAfter(int line, int offset) {
			return new SourcePoint(line, offset) < Start;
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
		/// <summary>
		/// Binds both ends to the document: until the binding is removed they follow the edits made there.
		/// </summary>
		public void BindToCode(IDisposableEditPointFactory document) {
			Start.BindToCode(document);
			End.BindToCode(document);
		}
		public bool IsBoundToCode { get { return Start.IsBoundToCode || End.IsBoundToCode; } }
		/// <summary>
		/// The ends keep where the edits moved them and follow the document no longer.
		/// </summary>
		public void RemoveBinding() {
			Start.RemoveBinding();
			End.RemoveBinding();
		}
		public void RemoveAllBindings() {
			RemoveBinding();
		}
		public static bool operator ==(SourceRange a, SourceRange b) {
			return a.Start == b.Start && a.End == b.End;
		}
		public static bool operator !=(SourceRange a, SourceRange b) {
			return !(a == b);
		}
		public override bool Equals(object obj) {
			return obj is SourceRange && this == (SourceRange)obj;
		}
		public override int GetHashCode() {
			return Start.GetHashCode() * 397 ^ End.GetHashCode();
		}
		/// <summary>
		/// The ends as (line,offset)-(line,offset): the search tells references apart by it.
		/// </summary>
		public override string ToString() {
			return string.Format("({0},{1})-({2},{3})", Start.Line, Start.Offset, End.Line, End.Offset);
		}
	}
}
