/*
 * Bundles a hint row and a Graphics with a row width, a row height and a Handled flag, each a
 * plain read-write property with no checks.
 */
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	public class CalcRowSizeEventArgs
	{
		private Graphics _Gr;
		private bool _Handled;
		private ShortcutsHintRow _Row;
		private int _RowWidth;
		private int _RowHeight;

		/// <summary>
		/// Delegates to the four-argument constructor with width and height 0.
		/// </summary>
		public CalcRowSizeEventArgs(ShortcutsHintRow row, Graphics gr)
			: this(row, gr, 0, 0)
		{
		}

		/// <summary>
		/// Sizes are stored as given, negative values included, and Handled always starts false.
		/// </summary>
		public CalcRowSizeEventArgs(ShortcutsHintRow row, Graphics gr, int rowWidth, int rowHeight)
		{
			_Handled = false;
			_Row = row;
			_Gr = gr;
			_RowWidth = rowWidth;
			_RowHeight = rowHeight;
		}

		public Graphics gr
		{
			get { return _Gr; }
			set { _Gr = value; }
		}
			
		public bool Handled
		{
			get { return _Handled; }
			set { _Handled = value; }
		}

		public ShortcutsHintRow Row
		{
			get { return _Row; }
			set { _Row = value; }
		}

		public int RowWidth
		{
			get { return _RowWidth; }
			set { _RowWidth = value; }
		}

		public int RowHeight
		{
			get { return _RowHeight; }
			set { _RowHeight = value; }
		}
	}
}
