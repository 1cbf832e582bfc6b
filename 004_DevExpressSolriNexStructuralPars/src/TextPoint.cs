namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A line and offset in source text, not bound to a file; the same point as a SourcePoint.
	/// </summary>
	[System.Serializable]
	public struct TextPoint {
		private readonly int _Line;
		private readonly int _Offset;
		public TextPoint(int line, int offset) {
			_Line = line;
			_Offset = offset;
		}
		public int Line { get { return _Line; } }
		public int Offset { get { return _Offset; } }
		public static implicit operator TextPoint(SourcePoint point) {
			return new TextPoint(point.Line, point.Offset);
		}
		public static implicit operator SourcePoint(TextPoint point) {
			return new SourcePoint(point._Line, point._Offset);
		}
	}
}
