/*
 * Bundles a hint row, a Graphics and a drawing location with a Handled flag, each a plain
 * read-write property.
 */
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	public class DrawIconEventArgs
	{
		private ShortcutsHintRow _Row;
		private bool _Handled;
		private Point _Location;
		private Graphics _Gr;

		/// <summary>
		/// Starts with a null row and Graphics and a location of (0,0); the properties fill them in
		/// afterwards.
		/// </summary>
		public DrawIconEventArgs() 
		{
			_Handled = false;
			_Row = null;
			_Gr = null;
			_Location = Point.Empty;
		}

		public DrawIconEventArgs(ShortcutsHintRow row, Graphics gr, Point location)
		{
			_Handled = false;
			_Row = row;
			_Gr = gr;
			_Location = location;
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

		public Point Location
		{
			get { return _Location; }
			set { _Location = value; }
		}

		public Graphics Gr
		{
			get { return _Gr; }
			set { _Gr = value; }
		}
	}
}
