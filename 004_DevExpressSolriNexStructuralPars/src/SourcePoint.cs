namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A position in source text: a line and an offset in that line. Empty is the default (0, 0).
	/// Points compare by line, then by offset.
	/// </summary>
	public struct SourcePoint {
		public static readonly SourcePoint Empty = new SourcePoint();
		private int _Line;
		private int _Offset;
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
			return new SourcePoint(_Line + lineDelta, _Offset + offsetDelta);
		}
		/// <summary>
		/// Moves the point to the line and offset given.
		/// </summary>
		public void Set(int line, int offset) {
			_Line = line;
			_Offset = offset;
		}
		public int Line { get { return _Line; } }
		public int Offset { get { return _Offset; } }
		public bool IsEmpty { get { return _Line == 0 && _Offset == 0; } }
		public static bool operator <(SourcePoint a, SourcePoint b) {
			return a._Line < b._Line || (a._Line == b._Line && a._Offset < b._Offset);
		}
		public static bool operator >(SourcePoint a, SourcePoint b) {
			return b < a;
		}
		public static bool operator ==(SourcePoint a, SourcePoint b) {
			return a._Line == b._Line && a._Offset == b._Offset;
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
			return _Line * 397 ^ _Offset;
		}
	}
}
