/*
 * Bundles what drawing one hint row takes: the row, a Graphics, a background brush, a location and
 * a size, plus a Handled flag, each a plain read-write property.
 */
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	public class DrawRowEventArgs
	{
		private ShortcutsHintRow _Row;
		private bool _Handled;
		private Point _Location;
		private Size _Size;
		private Graphics _Gr;
		private Brush _BackgroundBrush;

		/// <summary>
		/// Leaves row, Graphics and brush null and location and size empty, to be filled in through
		/// the properties.
		/// </summary>
		public DrawRowEventArgs() 
		{
			_Handled = false;
			_Row = null;
			_Gr = null;
			_Location = Point.Empty;
			_Size = Size.Empty;
			_BackgroundBrush = null;
		}

		/// <summary>
		/// Handled always starts false; the brush is stored as given and may be null.
		/// </summary>
		public DrawRowEventArgs(ShortcutsHintRow row, Graphics gr, Brush backgroundBrush, Point location, Size size)
		{
			_Handled = false;
			_BackgroundBrush = backgroundBrush;
			_Row = row;
			_Gr = gr;
			_Location = location;
			_Size = size;
		}

		public ShortcutsHintRow Row
		{
			get { return _Row; }
			set { _Row = value; }
		}

		public bool Handled
		{
			get { return _Handled; }
			set { _Handled = value; }
		}

		public Brush BackgroundBrush
		{
			get { return _BackgroundBrush; }
			set { _BackgroundBrush = value; }
		}

		public Point Location
		{
			get { return _Location; }
			set { _Location = value; }
		}

		public Size Size
		{
			get { return _Size; }
			set { _Size = value; }
		}

		public Graphics Gr
		{
			get { return _Gr; }
			set { _Gr = value; }
		}
	}
}
