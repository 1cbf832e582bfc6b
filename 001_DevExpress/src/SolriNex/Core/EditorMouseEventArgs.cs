/*
 * Cancelable mouse event data for an editor view that adds button, clicks, wheel delta, X and Y to
 * the base view data. The three SetValues overloads take a Windows Forms MouseEventArgs, a
 * DesignMouseEventArgs or separate values. Each overload resets Cancel to false, so a reused
 * instance starts uncancelled.
 */
using System.Windows.Forms;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core
{
	public class EditorMouseEventArgs : EditorEventArgs
	{
		int _Clicks;
		int _Delta;
		int _X;
		int _Y;
		Point _ClientPoint;
		MouseButtons _Button;
		bool _Cancel;

		internal EditorMouseEventArgs() { ClearValues(); }
		internal EditorMouseEventArgs(TextView view, MouseEventArgs args) { SetValues(view, args); }

		protected internal override void ClearValues()
		{
			base.ClearValues();
			_Clicks = 0;
			_Delta = 0;
			_X = 0;
			_Y = 0;
			_Button = MouseButtons.None;
			_Cancel = false;
		}

		protected internal void SetValues(TextView view, MouseEventArgs args)
		{
			base.SetValues(view);
			_Clicks = args.Clicks;
			_Delta = args.Delta;
			_X = args.X;
			_Y = args.Y;
			_Button = args.Button;
			_Cancel = false;
		}

        internal void SetValues(TextView view, DesignMouseEventArgs args) {
            base.SetValues(view);
			_Clicks = args.Clicks;
			_Delta = args.Delta;
			_X = args.X;
			_Y = args.Y;
			_Button = args.Button;
			_Cancel = false;
        }

		internal void SetValues(TextView view, MouseButtons button, int clicks, int delta, int x, int y)
		{
			base.SetValues(view);
			_Button = button;
			_Clicks = clicks;
			_Delta = delta;
			_X = x;
			_Y = y;
			_Cancel = false;
		}

		/// <summary>
		/// At (10, 20) with the left button, no wheel delta and one click, this gives "{(10, 20)
		/// Button = Left, Delta = 0, Clicks = 1}".
		/// </summary>
		public override string ToString()
		{
			return "{" + string.Format("({0}, {1}) Button = {2}, Delta = {3}, Clicks = {4}",
				_X, _Y, _Button, _Delta, _Clicks) + "}";
		}

		public bool Cancel { get { return _Cancel; } set { _Cancel = value; } }
		public int Clicks { get { return _Clicks; } }
		public int Delta { get { return _Delta; } }
		public int X { get { return _X; } }
		public int Y { get { return _Y; } }
		public MouseButtons Button { get { return _Button; } }
		/// <summary>
		/// ClientPoint changes only through this setter; none of the SetValues or ClearValues
		/// methods touches it.
		/// </summary>
		public Point ClientPoint { get { return _ClientPoint; } set { _ClientPoint = value; } }
	}
}
