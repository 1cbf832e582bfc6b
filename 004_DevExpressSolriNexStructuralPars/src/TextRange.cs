namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A range of source text from Start to End, not bound to a file. Empty is the default range.
	/// </summary>
	[System.Serializable]
	public struct TextRange {
		public static readonly TextRange Empty = new TextRange();
		private SourcePoint _Start;
		private SourcePoint _End;
		public TextRange(SourcePoint start, SourcePoint end) {
			_Start = start;
			_End = end;
		}
		public TextRange(int startLine, int startOffset, int endLine, int endOffset)
			: this(new SourcePoint(startLine, startOffset), new SourcePoint(endLine, endOffset)) {
		}
		public SourcePoint Start { get { return _Start; } }
		public SourcePoint End { get { return _End; } }
		public bool IsEmpty { get { return _Start.IsEmpty && _End.IsEmpty; } }
		/// <summary>
		/// The same range as a range of a file's source (an element's name range).
		/// </summary>
		public TextRange Clone() {
			return new TextRange(_Start, _End);
		}
		public SourceRange ToSourceRange() {
			return this;
		}
		public static implicit operator SourceRange(TextRange range) {
			return new SourceRange(range._Start, range._End);
		}
		public static bool operator ==(TextRange a, TextRange b) {
			return a._Start == b._Start && a._End == b._End;
		}
		public static bool operator !=(TextRange a, TextRange b) {
			return !(a == b);
		}
		public override bool Equals(object obj) {
			return obj is TextRange && this == (TextRange)obj;
		}
		public override int GetHashCode() {
			return _Start.GetHashCode() * 397 ^ _End.GetHashCode();
		}
	}
}
