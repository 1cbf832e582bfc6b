namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A position in source text: a line and an offset in that line. Empty is the default (0, 0).
	/// Points compare by line, then by offset. A point bound to a document (BindToCode) reads its line and
	/// offset from an edit point there, which follows the edits, until the binding is removed.
	/// </summary>
	public struct SourcePoint {
		public static readonly SourcePoint Empty = new SourcePoint();
		private int _Line;
		private int _Offset;
		private IDisposableEditPoint _Anchor;
		public SourcePoint(int line, int offset) {
			_Line = line;
			_Offset = offset;
		}
		public SourcePoint(SourcePoint point)
			: this(point.Line, point.Offset) {
		}
		/// <summary>
		/// The point moved by the given lines and offset.
		/// </summary>
		public SourcePoint OffsetPoint(int lineDelta, int offsetDelta) {
			return new SourcePoint(Line + lineDelta, Offset + offsetDelta);
		}
		/// <summary>
		/// Moves the point to the line and offset given.
		/// </summary>
		public void Set(int line, int offset) {
			_Line = line;
			_Offset = offset;
		}
		/// <summary>
		/// The setters write the stored values, which a live binding hides.
		/// </summary>
		public int Line { get { return _Anchor != null ? _Anchor.Line : _Line; } set { _Line = value; } }
		public int Offset { get { return _Anchor != null ? _Anchor.Offset : _Offset; } set { _Offset = value; } }
		public bool IsEmpty { get { return Line == 0 && Offset == 0; } }
		public void BindToCode(IDisposableEditPointFactory document) {
			RemoveBinding();
			_Anchor = document.CreateDisposableEditPoint(_Line, _Offset);
		}
		public bool IsBoundToCode { get { return _Anchor != null; } }
		/// <summary>
		/// Whether text inserted right at the bound point pushes it on (false when not bound).
		/// </summary>
		public bool IsAnchorPushable {
			get { return _Anchor != null && _Anchor.IsPushable; }
			set {
				if (_Anchor != null)
					_Anchor.IsPushable = value;
			}
		}
		/// <summary>
		/// The point keeps where the edits moved it and follows the document no longer.
		/// </summary>
		public void RemoveBinding() {
			if (_Anchor == null)
				return;
			_Line = Line;
			_Offset = Offset;
			_Anchor.Dispose();
			_Anchor = null;
		}
		public static bool operator <(SourcePoint a, SourcePoint b) {
			return a.Line < b.Line || (a.Line == b.Line && a.Offset < b.Offset);
		}
		public static bool operator >(SourcePoint a, SourcePoint b) {
			return b < a;
		}
		public static bool operator ==(SourcePoint a, SourcePoint b) {
			return a.Line == b.Line && a.Offset == b.Offset;
		}
		public static bool operator !=(SourcePoint a, SourcePoint b) {
			return !(a == b);
		}
		public static bool operator <=(SourcePoint a, SourcePoint b) {
			return !(b < a);
		}
		public static bool operator >=(SourcePoint a, SourcePoint b) {
			return !(a < b);
		}
		/// <summary>
		/// Less than zero when this point comes before the other, zero when they are the same, more when after.
		/// </summary>
		public int CompareTo(SourcePoint point) {
			if (this == point)
				return 0;
			return this < point ? -1 : 1;
		}
		public override bool Equals(object obj) {
			return obj is SourcePoint && this == (SourcePoint)obj;
		}
		public override int GetHashCode() {
			return Line * 397 ^ Offset;
		}
	}
}
