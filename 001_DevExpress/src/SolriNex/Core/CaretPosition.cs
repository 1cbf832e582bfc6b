/*
 * Takes a snapshot of a text view's caret: line, offset, view column and virtual spaces are copied
 * at construction and do not follow later caret moves. Equality, hashing, ToString and SourcePoint
 * use only Line and ViewColumn, so two snapshots taken from different views or at different
 * offsets still compare equal when those two values match. The static GetCurrentPosition methods
 * return null when there is no view.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public sealed class CaretPosition
	{
		private TextView _TextView;
		private int _Line;
		private int _Offset;
		private int _ViewColumn;
		private int _VirtualSpaces;

		internal CaretPosition(TextView view)
		{
			if (view == null)
				throw new ArgumentNullException("view");
			_TextView = view;
			_Line = view.Caret.Line;
			_Offset = view.Caret.Offset;
			_ViewColumn = view.Caret.ViewColumn;
			_VirtualSpaces = view.Caret.VirtualSpaces;
		}

		#region Public Interface
		public override bool Equals(Object obj)
		{
			if (obj == null)
				return false;
			if (!(obj is CaretPosition))
				return false;
			return this.Equals((CaretPosition)obj);
		}

		public bool Equals(CaretPosition obj)
		{
			if (obj == null)
				return false;
			// Offset, VirtualSpaces and the view are not compared.
			if (!_Line.Equals(obj._Line))
				return false;
			if (!_ViewColumn.Equals(obj._ViewColumn))
				return false;
			return true;
		}

		public override int GetHashCode()
		{
			return _Line.GetHashCode() ^ (_ViewColumn.GetHashCode() << 16);
		}

		public override string ToString()
		{
			return "{" + String.Format("Line={0}, ViewColumn={1}", this._Line, this._ViewColumn) + "}";
		}

		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use CaretPosition.ViewColumn")]
		public int Column
		{
			// Returns Offset, not ViewColumn, despite pointing callers to ViewColumn.
			get { return this._Offset; }
		}
		public int Line
		{
			get { return this._Line; }
		}
		public int Offset
		{
			get { return this._Offset; }
		}
		public SourcePoint SourcePoint
		{
			get { return new SourcePoint(_Line, _ViewColumn); }
		}
		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use CaretPosition.SourcePoint")]
		public SourcePoint ToSourcePoint()
		{
			return this.SourcePoint;
		}
		public TextDocument TextDocument
		{
			get
			{
				// Returns null once the view has been disposed, while TextView still returns the
				// stored reference.
				if (_TextView == null || _TextView.IsDisposed)
					return null;
				return _TextView.TextDocument;
			}
		}
		public TextView TextView
		{
			get { return _TextView; }
		}
		public int ViewColumn
		{
			get { return this._ViewColumn; }
		}
		public int VirtualSpaces
		{
			get { return this._VirtualSpaces; }
		}
		#endregion

		// Static Members
		public static CaretPosition GetCurrentPosition()
		{
			return GetCurrentPosition(SolriNex.TextViews.Active);
		}

		public static CaretPosition GetCurrentPosition(TextView view)
		{
			if (view == null)
				return null;
			return new CaretPosition(view);
		}

		public static bool operator ==(CaretPosition caretPos1, CaretPosition caretPos2)
		{
			// Casting to object avoids calling this operator again; two nulls compare equal, and
			// one null compares unequal to any snapshot.
			if ((object)caretPos1 == null)
				return ((object)caretPos2 == null);

			return caretPos1.Equals(caretPos2);
		}

		public static bool operator !=(CaretPosition caretPos1, CaretPosition caretPos2)
		{
			return !(caretPos1 == caretPos2);
		}
	}
}
