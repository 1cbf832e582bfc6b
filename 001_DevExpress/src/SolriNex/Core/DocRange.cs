/*
 * Pairs two DocPoints as the start and end of a range and owns both, so disposing the range
 * disposes the points and clears them.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core {
	public class DocRange : DisposableObject {
		public DocRange(SourceRange range)
			: this(range.Start, range.End) {
		}
		public DocRange(SourcePoint start, SourcePoint end)
			: this(new DocPoint(start), new DocPoint(end)) {
		}
		/// <summary>
		/// The given points are taken over, not copied, so disposing this range also disposes
		/// points that other code may still hold.
		/// </summary>
		public DocRange(DocPoint start, DocPoint end) {
			_Start = start;
			_End = end;
		}
		protected override void Dispose(bool disposing) {
			if (disposing) {
				if (_Start != null)
					_Start.Dispose();
				_Start = null;
				if (_End != null)
					_End.Dispose();
				_End = null;
			}
		}
		public SourceRange ToSourceRange() {
			// After Dispose both ends are null, and SourcePoint.Empty stands in for each missing
			// end.
			SourcePoint start = SourcePoint.Empty;
			if (Start != null)
				start = Start.ToSourcePoint();
			SourcePoint end = SourcePoint.Empty;
			if (End != null)
				end = End.ToSourcePoint();
			return new SourceRange(start, end);
		}
		public static DocRange From(SourceRange range) {
			return new DocRange(range);
		}
		public DocPoint Start { get { return _Start; } }
		public DocPoint End { get { return _End; } }
		private DocPoint _Start;
		private DocPoint _End;
	}
}
