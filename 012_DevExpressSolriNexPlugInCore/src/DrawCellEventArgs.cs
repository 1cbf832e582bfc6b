/*
 * Carries the Graphics used to draw a cell and a StopAnimation flag that handlers may set.
 */
using System;
using System.Drawing;

namespace DevExpress.SolriNex.PlugInCore
{
	public class DrawCellEventArgs : EventArgs
	{
		private Graphics _Graphics;
		private bool _StopAnimation;
		public DrawCellEventArgs() { }
		internal void SetValues(Graphics graphics)
		{
			// Cleared on each fill, so a flag set during an earlier draw does not carry over.
			_StopAnimation = false;
			_Graphics = graphics;
		}
		#region Properties
		public Graphics Graphics
		{
			get { return _Graphics; }
		}
		public bool StopAnimation
		{
			get { return _StopAnimation; }
			set { _StopAnimation = value; }
		}
		#endregion
	}
}
