/*
 * Bundles a hint row and a Graphics with an icon width, an icon height and a Handled flag, each a
 * plain read-write property with no checks.
 */
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	public class CalcIconSizeEventArgs
	{
		private Graphics _Gr;
		private bool _Handled;
		private ShortcutsHintRow _Row;
		private int _IconWidth;
		private int _IconHeight;

		public CalcIconSizeEventArgs(ShortcutsHintRow row, Graphics gr) 
		{
			_Handled = false;
			_Row = row;
			_Gr = gr;
			// Both sizes stay 0 until a caller assigns them.
			_IconWidth = 0;
			_IconHeight= 0;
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

		public int IconWidth
		{
			get { return _IconWidth; }
			set { _IconWidth = value; }
		}

		public int IconHeight
		{
			get { return _IconHeight; }
			set { _IconHeight = value; }
		}
	}
}
