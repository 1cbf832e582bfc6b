/*
 * Carries what one hint paint pass needs: the Graphics and clip rectangle taken from the WinForms
 * PaintEventArgs, plus brushes and 1-pixel pens built from the system tooltip colors.
 * HintWindow.OnPaint creates a fresh instance for each paint and hands it to its virtual
 * background, border and contents painters, so every painter draws with the same colors.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	public class HintPaintEventArgs : EventArgs
	{
		#region Fields
		private Graphics _Graphics;
		private Rectangle _ClipRectangle;
		private Brush _BackBrush;
		private Brush _TextBrush;
		private Brush _SeparateBrush;
		private Brush _BorderBrush;
		private Pen _TextPen;
		private Pen _BorderPen;
		private Pen _SeparatePen;
		#endregion

		#region public HintPaintEventArgs(PaintEventArgs e) 
        public HintPaintEventArgs(PaintEventArgs e) 
        {
            _Graphics = e.Graphics;
            _ClipRectangle = e.ClipRectangle;
            _BackBrush = new SolidBrush(SystemColors.Info);
            _TextBrush = new SolidBrush(SystemColors.InfoText);
            // The separator and border colors mix the tooltip background and text colors through
            // SolriNex.Color.Blend at two different weights, so they follow the current system
            // colors.
            _SeparateBrush = new SolidBrush(SolriNex.Color.Blend(SystemColors.Info, SystemColors.InfoText, 90));
            _BorderBrush = new SolidBrush(SolriNex.Color.Blend(SystemColors.Info, SystemColors.InfoText, 50));
            // Each pen takes its color from the matching brush created above, so these lines must
            // stay after the brush assignments.
            _TextPen = new Pen(_TextBrush, 1);
            _BorderPen = new Pen(_BorderBrush, 1);
            _SeparatePen = new Pen(_SeparateBrush, 1);
        }
		#endregion

		#region public Graphics Graphics { get; }
		public Graphics Graphics
		{
			get { return _Graphics; }
		}
		#endregion
		#region public Rectangle ClipRectangle { get; }
		public Rectangle ClipRectangle
		{
			get { return _ClipRectangle; }
		}
		#endregion
		#region public Brush BackBrush { get; }
		public Brush BackBrush
		{
			get { return _BackBrush; }
		}
		#endregion
		#region public Brush TextBrush { get; }
		public Brush TextBrush
		{
			get { return _TextBrush; }
		}
		#endregion
		#region public Brush SeparateBrush { get; }
		public Brush SeparateBrush
		{
			get { return _SeparateBrush; }
		}
		#endregion
		#region public Brush BorderBrush { get; }
		public Brush BorderBrush
		{
			get { return _BorderBrush; }
		}
		#endregion
		#region public Pen TextPen { get; }
		public Pen TextPen
		{
			get { return _TextPen; }
		}
		#endregion
		#region public Pen BorderPen { get; }
		public Pen BorderPen
		{
			get { return _BorderPen; }
		}
		#endregion
		#region public Pen SeparatePen { get; }
		public Pen SeparatePen
		{
			get { return _SeparatePen; }
		}
		#endregion
	}
}
