/*
 * Holds a document position as a row and a column, plus fractions of a row's height and a column's
 * width, and can follow edits in one of two ways. While bound to a text view, it keeps an edit
 * point at the real text position and reads Row from it, and also Column under a row-and-column
 * binding. Otherwise Row and Column are the stored values plus the deltas of an optional anchor.
 * RemoveBinding and RemoveAnchor copy the computed position back into the stored fields before
 * dropping their source, so the point stays where it was.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core {
	public class DocPoint : DisposableObject, IDocumentAnchorable {
		public DocPoint() {
			_BindingOption = BindingOption.NoBinding;
		}
		public DocPoint(DocPoint docPoint)
			: this(docPoint.Row, docPoint.PercentageOfRowHeight, docPoint.Column, docPoint.PercentageOfColumnWidth) {
		}
		public DocPoint(SourcePoint sourcePoint)
			: this(sourcePoint.Line, sourcePoint.Offset) {
		}
		public DocPoint(int row, int column)
			: this(row, 0, column, 0) {
		}
		public DocPoint(int row, float rowHeightPercentage, int column, float columnWidthPercentage) {
			_Row = row;
			_Column = column;
			_PercentageOfRowHeight = rowHeightPercentage;
			_PercentageOfColumnWidth = columnWidthPercentage;
			_BindingOption = BindingOption.NoBinding;
		}
		/// <summary>
		/// Only the binding edit point is disposed here; the anchor is only referenced and is not
		/// disposed.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if (disposing && (_BindingPoint != null) && !_BindingPoint.IsDisposed) {
				_BindingPoint.Dispose();
				_BindingPoint = null;
			}
		}
		public void BindToRow(TextView textView) {
			_VirtualColumnOffset = 0;
			_BindingOption = BindingOption.BindToRow;
			int row = _Row;
			int column = _Column;
			// The edit point is created from converted coordinates, while the stored row and
			// column keep the values the caller gave.
			textView.ConvertToNonVirtualCoordinates(ref row, ref column);
			if (_BindingPoint != null && !_BindingPoint.IsDisposed)
				_BindingPoint.Dispose();
			_BindingPoint = SolriNex.EditPoints.New(textView.TextDocument, row, column);
		}
		public void BindToRowAndColumn(TextView textView) {
			_VirtualColumnOffset = 0;
			_BindingOption = BindingOption.BindToRowAndColumn;
			int row = _Row;
			int column = _Column;
			textView.ConvertToNonVirtualCoordinates(ref row, ref column);
			if (_BindingPoint != null && !_BindingPoint.IsDisposed)
				_BindingPoint.Dispose();
			_BindingPoint = SolriNex.EditPoints.New(textView.TextDocument, row, column);
			// If conversion keeps the row and lowers the column, the gap is kept so Column still
			// reports the requested place: a stored column of 20 converted to 12 gives an offset
			// of 8, and Column returns 12 + 8 = 20.
			if (row == _Row && _Column > column)
				_VirtualColumnOffset = _Column - column;
		}
		public void RemoveBinding() {
			if (_BindingPoint != null && !_BindingPoint.IsDisposed) {
				// Row and Column are read through the live binding before it is disposed, so the
				// stored fields take the tracked position.
				_Row = Row;
				_Column = Column;
				_BindingPoint.Dispose();
				_BindingOption = BindingOption.NoBinding;
				_BindingPoint = null;
			}
		}
		public void SetAnchor(IDocumentAnchor anchor) {
			_DocumentAnchor = anchor;
		}
		public void RemoveAnchor() {
			// While a live row binding exists, the stored fields are left as they are; otherwise
			// the anchor-adjusted position is saved so that dropping the anchor doesn't shift the
			// point.
			if (!WasBoundToRow) {
				_Row = Row;
				_Column = Column;
			}
			_DocumentAnchor = null;
		}
		public SourcePoint ToSourcePoint() {
			return new SourcePoint(Row, Column);
		}
		public static DocPoint From(SourcePoint sourcePoint) {
			return new DocPoint(sourcePoint);
		}
		/// <summary>
		/// A row-and-column binding makes both this and WasBoundToRow true, and a row-only binding
		/// makes only WasBoundToRow true.
		/// </summary>
		public bool WasBoundToColumn { get { return _BindingOption == BindingOption.BindToRowAndColumn && _BindingPoint != null && !_BindingPoint.IsDisposed; } }
		public bool WasBoundToRow {
			get {
				if (_BindingOption == BindingOption.BindToRowAndColumn || _BindingOption == BindingOption.BindToRow)
					if (_BindingPoint != null)
						return !_BindingPoint.IsDisposed;
				return false;
			}
		}
		public float PercentageOfColumnWidth { get { return _PercentageOfColumnWidth; } set { _PercentageOfColumnWidth = value; } }
		public float PercentageOfRowHeight { get { return _PercentageOfRowHeight; } set { _PercentageOfRowHeight = value; } }
		public int Row {
			get {
				if (WasBoundToRow)
					return _BindingPoint.Line;
				int anchorDelta;
				if (_DocumentAnchor != null)
					anchorDelta = _DocumentAnchor.AnchorRowDelta;
				else
					anchorDelta = 0;
				return _Row + anchorDelta;
			}
			set { _Row = value; }
		}
		public int Column {
			get {
				// With a row-only binding, Row follows the edit point while Column falls through
				// to the stored column plus the anchor delta.
				if (WasBoundToColumn)
					return _BindingPoint.Offset + _VirtualColumnOffset;
				int anchorDelta;
				if (_DocumentAnchor != null)
					anchorDelta = _DocumentAnchor.AnchorColumnDelta;
				else
					anchorDelta = 0;
				return _Column + anchorDelta;
			}
			set { _Column = value; }
		}
		private int _Column;
		private int _Row;
		private float _PercentageOfRowHeight;
		private float _PercentageOfColumnWidth;
		private BindingOption _BindingOption;
		private EditPoint _BindingPoint;
		private int _VirtualColumnOffset;
		private IDocumentAnchor _DocumentAnchor;
		public enum BindingOption {
			NoBinding,
			BindToRow,
			BindToRowAndColumn
		}
	}
}
